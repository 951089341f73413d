' A form for marking players as verified in one round, for the pairing and wave picked in the
' psSelect control. LoadPlayerRounds finds the round for the selected round ID and maps each
' player ID to its player-round record in a hashtable. LoadGrid walks the wave's groups and sorts
' each player into the Available list (unverified) or the Selected list (verified) of gsVerified.
' Save writes both lists back to the Verified flags and updates the list. m_bChanged tracks
' unsaved moves, and PromptChanges guards pairing and wave changes, refresh and closing, while
' m_bLoading stops those prompts during setup.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.UI
Imports GARMEREX.Infrastructure.Controls.Grid
Imports System.Math
Imports System.Windows.Forms


''' <summary>
''' Works against the shared tournament objects from the host plug-in, so Save changes the same
''' player-round records that other parts of the wizard read.
''' </summary>
Public Class frmVerification
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom


    ' these enums MUST match the column layout in the select control
    Private Enum GARMEREXGridColumns As Integer
        ''' <summary>
        ''' Each value is a column index into gsVerified and into the row arrays built in LoadGrid.
        ''' The order must follow the Add calls in SetupGrid: hidden ID, hidden Sort, Time, Tee,
        ''' then Name.
        ''' </summary>
        ID = 0
        Sort
        Time
        Tee
        Player
    End Enum

    Private m_objPairings As CPairings
    Private m_objTPRList As CTournamentPlayerRounds
    Private m_objTPP As TPPOnCourseSetup

    ''' <summary>
    ''' Set for the whole of SetupForm, so selection events raised while the control is being set up
    ''' only record the current pairing and wave and do not prompt or reload.
    ''' </summary>
    Private m_bLoading As Boolean

    Private m_objRounds As CTournamentRounds

    ''' <summary>
    ''' Keyed by TournamentPlayerID. Save looks up rows by the ID column, and LoadGrid uses it to
    ''' read each player's Verified flag.
    ''' </summary>
    Private m_objHashTPR As Hashtable

    Private m_objTPlayers As CTournamentPlayers

    Private m_bChanged As Boolean

    ''' <summary>
    ''' m_objPairing and m_nWaveNumber hold the last accepted selection, so the handlers can put
    ''' psSelect back when the user cancels the save prompt.
    ''' </summary>
    Private m_objPairing As CPairing
    Private m_nWaveNumber As Integer

    ''' <summary>
    ''' Toggled on each Time or Tee header click. Because it starts True, the first such click sorts
    ''' descending.
    ''' </summary>
    Private m_bSortAscending As Boolean = True

    Public Sub New(ByVal objTPP As TPPOnCourseSetup)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetupForm(objTPP)

    End Sub

    ''' <summary>
    ''' False when no round matched the selected round ID, in which case SetupForm left the grid
    ''' unbuilt.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        Return Not m_objTPRList Is Nothing
    End Function

    ''' <summary>
    ''' The OK button is enabled only while there are unsaved moves.
    ''' </summary>
    Private Sub SetChanged(ByVal bChanged As Boolean)
        m_bChanged = bChanged
        cmdOK.Enabled = m_bChanged
    End Sub

    Private Sub SetupForm(ByVal objTPP As TPPOnCourseSetup)
        m_objTPP = objTPP
        m_objTPP.Host.SetProgressBar("Initializing...", 0)

        m_bLoading = True

        Call SetWaitCursor(True)

        m_objPairings = m_objTPP.Tournament.Pairings

        m_objTPP.Host.SetProgressBar("Initializing...", 25)

        m_objRounds = m_objTPP.Tournament.Rounds

        m_objTPP.Host.SetProgressBar("Initializing...", 50)

        m_objTPlayers = m_objTPP.Tournament.Players

        m_objTPP.Host.SetProgressBar("Initializing...", 75)

        ' Must run before LoadPlayerRounds, which reads psSelect.TournamentRoundID.
        psSelect.SetupControl(m_objPairings, ctlPairingSelection.RoundTypes.StrokeOnly, False)

        Call LoadPlayerRounds()
        m_objTPP.Host.SetProgressBar("Initializing...", 100)

        ' The grid is built and filled only if a round was found. Otherwise the form shows empty
        ' and LoadedOK reports False.
        If Not m_objTPRList Is Nothing Then
            Call SetupGrid()
            Call LoadGrid()
        End If

        m_bLoading = False
        Call SetWaitCursor(False)
        m_objTPP.Host.SetProgressBar(Nothing, 0)
    End Sub

    Private Sub SetupGrid()
        With gsVerified
            ' The first two columns are the hidden ID and Sort values, matching
            ' GARMEREXGridColumns.
            .Columns.Add(GetType(Integer)).Visible = False
            .Columns.Add(GetType(Integer)).Visible = False
            With .Columns.Add(GetType(String), "Time")
                .TextAlign = GARMEREXSelectionTextAlign.Center
                .Width = 60
            End With

            With .Columns.Add(GetType(String), "Tee")
                .TextAlign = GARMEREXSelectionTextAlign.Center
                .Width = 40
            End With

            With .Columns.Add(GetType(String), "Name")
                .Width = 190
            End With

        End With
    End Sub

    ''' <summary>
    ''' Skips reloading when the loaded list already belongs to the selected round, so switching
    ''' pairings within one round keeps the same hashtable. If no round matches, the previous list
    ''' and hashtable stay in place.
    ''' </summary>
    Private Sub LoadPlayerRounds()

        Dim objTR As CTournamentRound
        Dim objTPR As CTournamentPlayerRound

        If Not m_objTPRList Is Nothing Then

            If m_objTPRList.TournamentRound.TournamentRoundID = psSelect.TournamentRoundID Then
                Exit Sub
            End If

        End If

        objTR = m_objRounds.Find(psSelect.TournamentRoundID, TPPTournamentRoundFind.ID)

        If Not objTR Is Nothing Then

            m_objTPRList = objTR.PlayerRounds
            m_objHashTPR = New Hashtable

            For Each objTPR In m_objTPRList
                ' Hashtable.Add throws if two player-rounds share a TournamentPlayerID.
                m_objHashTPR.Add(objTPR.TournamentPlayerID, objTPR)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds both grid lists from the wave's groups in group order. nCountAll numbers every
    ''' shown player across both lists and is stored in the Sort column, so sorting on it brings
    ''' back the tee-sheet order. For example, group 1 holds A (verified) and B, and group 2 holds
    ''' C: A goes to Selected with Sort 0, and B and C go to Available with 1 and 2.
    ''' </summary>
    Private Sub LoadGrid()
        Dim objTPP As CTournamentPlayer
        Dim objTPR As CTournamentPlayerRound
        Dim nRowU As Integer

        Dim objTable As DataTable
        Dim nRowS As Integer

        Dim objArrayU(,) As Object
        Dim objArrayS(,) As Object

        Dim objPG As CPairingGroup
        Dim objPairing As CPairing
        Dim objWave As CPairingWave

        Dim objGroups As CPairingGroups

        Dim objRows() As DataRow
        Dim objRow As DataRow

        Dim bSelected As Boolean

        Dim nCount As Integer
        Dim nCountAll As Integer
        Dim nCounter As Integer

        Try

            Call SetWaitCursor(True)
            m_objTPP.Host.SetProgressBar("Loading...", 0)

            gsVerified.Redraw = False

            gsVerified.Available.Clear()
            gsVerified.Selected.Clear()

            objPairing = psSelect.Pairing

            objWave = objPairing.Waves.Find(psSelect.WaveNumber, TPPPairingWaveFind.Wave)

            objGroups = objWave.Groups

            objTable = objPairing.PairingPlayerList

            m_objTPP.Host.SetProgressBar("Loading...", 20)

            nCountAll = 0

            nCount = objGroups.Count
            nCounter = 0

            For Each objPG In objGroups

                ' Picks this group's players from the pairing's player table by the numeric group
                ' ID.
                objRows = objTable.Select(String.Format("PairingGroupID = {0}", objPG.PairingGroupID))

                If Not objRows Is Nothing AndAlso objRows.Length > 0 Then

                    For Each objRow In objRows

                        objTPP = m_objTPlayers.Find(Convert.ToInt32(objRow("TournamentPlayerID")), TPPTournamentPlayerFind.ID)

                        ' Rows whose player is not in the tournament's player list are left out of
                        ' the grid and of nCountAll.
                        If Not objTPP Is Nothing Then

                            bSelected = False

                            ' A player with no player-round record goes to the Available
                            ' (unverified) list.
                            If m_objHashTPR.ContainsKey(objTPP.TournamentPlayerID) Then

                                ' look it up in the tpr list to see if verified
                                ' no exception handling here, it is pre-validated, so don't go creating tpr records and then throwing out the save!!
                                ' the validations will catch tpps without tprs at save time
                                '
                                objTPR = m_objHashTPR(objTPP.TournamentPlayerID)

                                bSelected = objTPR.Verified

                            End If

                            If bSelected Then

                                ' ReDim Preserve can only grow the last dimension, so rows are the
                                ' second index. Bound 4 gives five columns, one for each
                                ' GARMEREXGridColumns value.
                                ReDim Preserve objArrayS(4, nRowS)

                                objArrayS(GARMEREXGridColumns.ID, nRowS) = objTPP.TournamentPlayerID
                                objArrayS(GARMEREXGridColumns.Sort, nRowS) = nCountAll
                                objArrayS(GARMEREXGridColumns.Tee, nRowS) = objPG.TeeDisplay
                                objArrayS(GARMEREXGridColumns.Time, nRowS) = objPG.Time.ToShortTimeString.ToLower
                                objArrayS(GARMEREXGridColumns.Player, nRowS) = objTPP.NameFull

                                nRowS += 1

                            Else

                                ReDim Preserve objArrayU(4, nRowU)

                                objArrayU(GARMEREXGridColumns.ID, nRowU) = objTPP.TournamentPlayerID
                                objArrayU(GARMEREXGridColumns.Sort, nRowU) = nCountAll
                                objArrayU(GARMEREXGridColumns.Tee, nRowU) = objPG.TeeDisplay
                                objArrayU(GARMEREXGridColumns.Time, nRowU) = objPG.Time.ToShortTimeString.ToLower
                                objArrayU(GARMEREXGridColumns.Player, nRowU) = objTPP.NameFull

                                nRowU += 1

                            End If

                            nCountAll += 1

                        End If

                    Next

                End If

                nCounter += 1
                ' Group progress fills the range from 20 to 90. With 4 groups, after the first
                ' group 70*1/4 = 17.5, and Convert.ToInt32 rounds that to the even 18, giving 38.
                ' After the last group it reaches 90.
                m_objTPP.Host.SetProgressBar("Loading...", 20 + System.Convert.ToInt32(70 * nCounter / nCount))

            Next

            ' Each array is allocated only once a row has been added, so an empty list is never
            ' passed to Add.
            If nRowU > 0 Then
                gsVerified.Available.Add(objArrayU, False)
            End If
            If nRowS > 0 Then
                gsVerified.Selected.Add(objArrayS, False)
            End If

            m_objTPP.Host.SetProgressBar("Loading...", 100)

        Finally

            ' Runs even if loading throws, so the grid is not left with redraw off.
            gsVerified.Redraw = True
            Call SetWaitCursor(False)
            m_objTPP.Host.SetProgressBar(Nothing, 0)

        End Try
    End Sub

    ''' <summary>
    ''' Only Verified flags that differ from the list a row sits in are changed: Available rows are
    ''' set to False, Selected rows to True. Then Update runs once for the whole list. Exceptions
    ''' pass on to the caller after the Finally, and Save is True only when all steps completed.
    ''' </summary>
    Private Function Save() As Boolean
        Dim nCount As Integer

        Dim nRow As Integer

        Dim nData As Integer

        Dim objTPR As CTournamentPlayerRound

        Dim bChanged As Boolean

        Try

            Call SetWaitCursor(True)
            m_objTPP.Host.SetProgressBar("Saving...", 0)

            ' Because this starts True, Update runs on every completed save.
            bChanged = True

            ' handle the unverifieds (those in the available list)
            ' hint: if it's in the available list, then it shouldn't be verified, so just unverify them.
            '       if it's already false, then just leave it alone.  
            '       if it's specifically != true, then we fall over on a validation, which we don't want.
            '       That would also break the wizard navigatino logic.
            '
            nCount = gsVerified.Available.Count

            For nRow = 0 To nCount - 1

                nData = System.Convert.ToInt32(gsVerified.Available.Item(nRow, GARMEREXGridColumns.ID))

                ' The Hashtable indexer returns Nothing for a missing key, so rows without a
                ' player-round are skipped and not created here.
                objTPR = m_objHashTPR(nData)

                If Not objTPR Is Nothing Then
                    If objTPR.Verified Then
                        objTPR.Verified = False
                        bChanged = True
                    End If
                End If

                ' Fills progress from 0 to 40. With 3 rows it reports 13, 27, then 40. nCount is
                ' at least 1 inside the loop.
                m_objTPP.Host.SetProgressBar("Saving...", System.Convert.ToInt32(40 * (nRow + 1) / nCount))

            Next

            m_objTPP.Host.SetProgressBar("Saving...", 40)

            ' handle the verifieds
            nCount = gsVerified.Selected.Count

            For nRow = 0 To nCount - 1

                nData = System.Convert.ToInt32(gsVerified.Selected.Item(nRow, GARMEREXGridColumns.ID))

                objTPR = m_objHashTPR(nData)

                If Not objTPR Is Nothing Then
                    If objTPR.Verified() <> True Then
                        objTPR.Verified = True
                        bChanged = True
                    End If
                End If

                ' Same scale moved to the range from 40 to 80.
                m_objTPP.Host.SetProgressBar("Saving...", 40 + System.Convert.ToInt32(40 * (nRow + 1) / nCount))

            Next

            m_objTPP.Host.SetProgressBar("Saving...", 80)

            If bChanged Then
                m_objTPRList.Update()
            End If
            m_objTPP.Host.SetProgressBar("Saving...", 100)

            Call SetChanged(False)

            Save = True

        Finally
            m_objTPP.Host.SetProgressBar(Nothing, 0)
            Call SetWaitCursor(False)
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the caller may go on, either after a successful save or after the user
    ''' chose to discard. Choosing No clears the flag but leaves the objects untouched, so the moves
    ''' are lost on the next reload. Cancel returns False, and the caller then keeps the current
    ''' state.
    ''' </summary>
    Private Function PromptChanges() As Boolean
        Dim nAnswer As DialogResult

        If m_bChanged Then

            nAnswer = MessageBox.Show("Do you wish to save your changes?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            Select Case nAnswer

                Case DialogResult.Yes

                    PromptChanges = Save()

                Case DialogResult.No

                    Call SetChanged(False)
                    PromptChanges = True

                Case DialogResult.Cancel

                    PromptChanges = False

            End Select

        Else

            PromptChanges = True

        End If

    End Function

    Private Sub psSelect_PairingChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles psSelect.PairingChanged
        If Not m_bLoading Then

            ' Compares by PairingID. If putting back the old pairing raises this event again, the
            ' IDs match and nothing further happens.
            If m_objPairing Is Nothing OrElse m_objPairing.PairingID <> psSelect.Pairing.PairingID Then

                If PromptChanges() Then

                    m_objPairing = psSelect.Pairing
                    ' A new pairing may belong to another round, so the player-rounds are reloaded
                    ' before the grid.
                    LoadPlayerRounds()
                    LoadGrid()

                Else

                    If Not m_objPairing Is Nothing Then
                        psSelect.Pairing = m_objPairing
                    End If

                End If

            End If
        Else
            m_objPairing = psSelect.Pairing
        End If
   End Sub

    Private Sub psSelect_WaveChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles psSelect.WaveChanged

        If Not m_bLoading Then

            ' A wave change stays in the same pairing and round, so only the grid is rebuilt.
            If m_nWaveNumber <> psSelect.WaveNumber Then

                If PromptChanges() Then

                    m_nWaveNumber = psSelect.WaveNumber
                    LoadGrid()

                Else
                    psSelect.WaveNumber = m_nWaveNumber
                End If

            End If

        Else
            m_nWaveNumber = psSelect.WaveNumber
        End If

    End Sub
   
    Private Sub frmVerification_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing is stopped only when the user picks Cancel in the save prompt.
        e.Cancel = Not PromptChanges()
    End Sub

    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        If PromptChanges() Then
            ' Rebuilds the grid from the current Verified flags. LoadPlayerRounds is not called,
            ' so records reloaded elsewhere are not picked up.
            SetChanged(False)
            LoadGrid()
        End If
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Goes through the Closing handler, which prompts if there are unsaved moves.
        Close()
    End Sub

    Private Sub gsVerified_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles gsVerified.Change
        ' Any move between the lists counts as a change, even if it is moved back later.
        SetChanged(True)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Saves without closing the form. Save disables OK afterwards.
        Call Save()
    End Sub

    Private Sub gsVerified_BeforeSort(ByVal sender As Object, ByVal e As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSortArgs) Handles gsVerified.BeforeSort
        ' Time and Tee clicks sort on the hidden Sort column in place of the text, so groups keep
        ' their pairing order, and the default sort is cancelled. Both headers show the same
        ' arrow. Clicking any other column sets the flag to False, so the next Time or Tee click
        ' sorts ascending.
        Select Case e.Col
            Case GARMEREXGridColumns.Time, GARMEREXGridColumns.Tee
                m_bSortAscending = Not m_bSortAscending

                If m_bSortAscending Then
                    Call gsVerified.Columns.Sort(GARMEREXSelectionSortFlags.Ascending, GARMEREXGridColumns.Sort)
                Else
                    Call gsVerified.Columns.Sort(GARMEREXSelectionSortFlags.Descending, GARMEREXGridColumns.Sort)
                End If

                Call gsVerified.Columns.ShowSort(m_bSortAscending, GARMEREXGridColumns.Tee)
                Call gsVerified.Columns.ShowSort(m_bSortAscending, GARMEREXGridColumns.Time)

                e.Cancel = True
            Case Else
                m_bSortAscending = False
                e.Cancel = False
        End Select
    End Sub

End Class
