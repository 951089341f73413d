' Lets the user view and edit each player's gross and net skins flags for one tournament round,
' filtered by flight group and flight, and save them or copy them onto another round. The three
' combo boxes drive everything: choosing a round swaps m_objPlayerRounds, choosing a flight group
' rebuilds the flight list, and choosing a flight or round refills the grid through PopulateGrid.
' Each handler calls PromptChanges before dropping edits and puts its combo back if the user
' declines. The grid keeps the player round ID in column 0 and the two flags in columns 4 and 5,
' which SaveChanges writes onto the matching records before a single Update call.
Option Strict On
Option Explicit On 

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.UI.TPPGenericFunctions
Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.UI.GARMEREXFlexGridFunctions
Imports GARMEREX.TPP.UI.GARMEREXComboBoxFunctions
Imports GARMEREX.TPP.UI.TPPClientControls.GARMEREXUserControlsCommon
Imports GARMEREX.TPP.UI.TPPClientControls.GARMEREXCommonRoundControls
Imports GARMEREX.TPP.UI.modGenericFunctions
Imports GARMEREX.TPP.UI.modTPPFunctions
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.UI.TPPClientControls

Public Class frmTPlayerSkins

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        SetupForm()
        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Constants"

    ''' <summary>
    ''' Flight ID that no flight uses, so after a flight group change the flight combo's next
    ''' selection, even "&lt;All&gt;" (-1), always differs from m_nFlightID and refills the grid.
    ''' Example: group changes to 5, m_nFlightID becomes -999, the rebuilt combo selects "-1", and
    ''' -1 &lt;&gt; -999 passes the handler's check.
    ''' </summary>
    Private Const mc_nReset As Integer = -999

#End Region

#Region "Private Member Variables"

    ''' <summary>
    ''' Rounds and flight groups are taken from g_objTournament once in SetupForm; m_objPlayerRounds
    ''' is assigned only by cboRound_SelectedIndexChanged and is the set that PopulateGrid, Save and
    ''' CopyToAnotherRound work on.
    ''' </summary>
    Private m_objRounds As CTournamentRounds
    Private m_objFlightGroups As CFlightGroups
    Private m_objPlayerRounds As CTournamentPlayerRounds

    Private m_nFlightID As Integer = -1
    Private m_nFlightGroupID As Integer = -1
    Private m_nRoundID As Integer
    ''' <summary>
    ''' True while SetupForm fills the combos, so the round and flight handlers skip PopulateGrid
    ''' and the grid is filled once, after all combos are set.
    ''' </summary>
    Private m_bLoading As Boolean

#End Region

#Region "Private Functions"

    Public Overloads Sub SetupForm()

        m_bLoading = True
        SetWaitCursor(True)
        MyBase.SetupForm("Gross", "Net", True, False, Nothing)
        m_objFlightGroups = g_objTournament.FlightGroups
        ' Sorting here fixes the order in which groups are added to cboFG below.
        m_objFlightGroups.Sort(New CFlightGroupSort)
        m_objRounds = g_objTournament.Rounds

        cboRound.PopulateRounds(g_objTournament, m_objRounds, True, False, True, True, TPPScoringExists.AllRounds, Nothing, False, True)

        'Flight Group combo box
        With cboFG

            .Items.Clear()
            .AddItem("<All>", "-1")
            Dim objFlightGroup As CFlightGroup
            For Each objFlightGroup In m_objFlightGroups
                ' Groups whose Players is False are not offered for filtering.
                If objFlightGroup.Players Then
                    .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                End If
            Next
            .SelectedIndex = 0

        End With

        ' m_nFlightGroupID is still -1 here, so the flight combo gets only "<All>" unless a group
        ' with ID -1 exists.
        PopulateFlights(m_nFlightGroupID)

        PopulateGrid(m_nFlightGroupID, m_nFlightID)
        SetWaitCursor(False)
        m_bLoading = False

        'Show Copy Button?
        Me.cmdCopy.Visible = m_objRounds.Count > 1

        'This will set the font size correctly for the initial round.
        FormSizeChanged(Me, Nothing)

        ' Menu items are disabled only when rounds loaded; the Closed handler turns them back on.
        If LoadedOK() Then g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
    End Sub

    Public Function LoadedOK() As Boolean

        ' Success means the round combo got at least one round, i.e. there is something to edit.
        Return cboRound.Items.Count > 0

    End Function

    Private Sub PopulateFlights(ByVal nFlightGroupID As Integer)

        With cboFlight

            .BeginUpdate()
            ' The current value is saved before Items.Clear so the same flight can be reselected
            ' when it exists in the new list.
            Dim strValue As String = .Value
            'translate from object here - there is a problem with
            'the VALUE property when setting it when the object is nothing from this
            'GARMEREX version of the combobox control
            .Items.Clear()
            .AddItem("<All>", "-1")
            Dim objFlightGroup As CFlightGroup = m_objFlightGroups.Find(nFlightGroupID)
            If Not objFlightGroup Is Nothing Then
                Dim objFlights As CFlights = objFlightGroup.Flights
                objFlights.Sort(New CFlightSort(CFlightSort.SortOptions.Name))
                Dim objFlight As CFlight
                For Each objFlight In objFlights
                    .AddItem(objFlight.Name, objFlight.FlightID.ToString)
                Next
            End If
            If strValue Is Nothing OrElse strValue.Length = 0 Then
                .SelectedIndex = 0
            Else
                ' If the saved flight is not in the rebuilt list, SelectedIndex stays -1 and falls
                ' back to "<All>".
                .Value = strValue
                If .SelectedIndex = -1 Then .SelectedIndex = 0
            End If
            .EndUpdate()

        End With

    End Sub

    Private Sub AddFlightMembersToArray(ByVal objArray As ArrayList, ByVal objFlight As CFlight)

        Dim objFlightMember As CFlightMember
        For Each objFlightMember In objFlight.Members
            ' IDs are stored as boxed Integers; PopulateGrid's ArrayList.Contains compares them by
            ' value through Equals.
            objArray.Add(objFlightMember.TournamentPlayer.TournamentPlayerID)
        Next

    End Sub

    Private Sub CopyToAnotherRound()

        'Find the round that was originally selected
        Dim objTournamentRound As CTournamentRound = cboRound.GetRound(m_objRounds)

        'Prompt them to pick a round
        Dim objRoundSelect As frmRoundSelect = New frmRoundSelect(m_objRounds, objTournamentRound, True, False, True, True, TPPScoringExists.AllRounds, Nothing)
        If Changes Then
            ' Choosing No skips the save and continues; Yes writes the grid edits to the current
            ' round first.
            If MessageBox.Show("You must first save your changes to the selected round before you can continue.  Do you wish to continue?", "Tournament Pairing Program", _
                         MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                SaveChanges(m_objPlayerRounds)
            End If
        End If
        If GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objRoundSelect, False, Me) = DialogResult.OK Then

            ' Lets pending paint messages run after the dialog closes, before the wait cursor and
            ' the copy loop.
            Application.DoEvents()
            'Get the selected round
            objTournamentRound = objRoundSelect.Round
            SetWaitCursor(True)

            'Now do the copy
            Dim objPlayerRounds As CTournamentPlayerRounds = objTournamentRound.PlayerRounds
            Dim nTournamentPlayerRoundID As Integer
            Dim nRow As Integer
            Dim objPlayerRound As CTournamentPlayerRound
            For Each objPlayerRound In m_objPlayerRounds
                nTournamentPlayerRoundID = objPlayerRound.TournamentPlayerRoundID
                ' Searches column 0 for an exact, case-insensitive match of the source round's
                ' player round ID, starting at the first data row without wrapping; -1 means the
                ' player is not shown under the current filter.
                nRow = Me.grdInfo.FindRow(nTournamentPlayerRoundID.ToString, Me.grdInfo.Rows.Fixed, 0, False, True, False)
                If nRow >= Me.grdInfo.Rows.Fixed Then
                    Dim objPlayerRound2 As CTournamentPlayerRound
                    objPlayerRound2 = objPlayerRounds.Find(objPlayerRound.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
                    ' Column 0 is rewritten to the target round's record for the same tournament
                    ' player, so SaveChanges below applies the grid's flags to the target round's
                    ' records.
                    Me.grdInfo(nRow, 0) = objPlayerRound2.TournamentPlayerRoundID
                End If
            Next
            SaveChanges(objPlayerRounds)
            SetWaitCursor(False)
            ' Switching the combo to the target round makes its handler reload the grid from that
            ' round; Changes was cleared by SaveChanges, so no prompt should block it.
            cboRound.Value = objTournamentRound.TournamentRoundID.ToString

        End If
        ' The dialog is closed and disposed whether or not a round was chosen.
        objRoundSelect.Close()
        objRoundSelect.Dispose()

    End Sub

    Private Function SaveChanges(ByVal objPlayerRounds As CTournamentPlayerRounds) As Boolean

        Const CAPTION As String = "Saving..."

        Try

            ' Disabling the buttons stops another save or copy from starting while the grid is
            ' read.
            Me.pnlButtons.Enabled = False
            With Me.grdInfo

                Dim nRow As Integer
                Dim nRows As Integer = .Rows.Count - 1
                SetProgressBar(CAPTION, 0)

                ' With no data rows the range is empty, so the progress division below is never
                ' reached with nRows zero.
                For nRow = .Rows.Fixed To nRows

                    'Get individual pieces from the grid
                    Dim nPlayer As Integer = Integer.Parse(.Item(nRow, 0).ToString)
                    Dim bGrossSkins As Boolean = CBool(.Item(nRow, 4))
                    Dim bNetSkins As Boolean = CBool(.Item(nRow, 5))
                    ' Column 0 holds a player round ID, so the lookup is by ID, not by tournament
                    ' player.
                    Dim objPlayerRound As CTournamentPlayerRound = objPlayerRounds.Find(nPlayer, TPPTournamentPlayerRoundFind.[ID])

                    'Check for changes
                    With objPlayerRound
                        ' Flags are assigned only when one differs, leaving unchanged records
                        ' untouched.
                        If .GrossSkins <> bGrossSkins OrElse .NetSkins <> bNetSkins Then
                            .GrossSkins = bGrossSkins
                            .NetSkins = bNetSkins
                        End If
                    End With

                    ' Percent of rows done; e.g. one fixed row and Count 11 gives nRows 10, so row
                    ' 5 reports 50 and row 10 reports 100.
                    SetProgressBar(CAPTION, CInt(nRow * 100 / nRows))

                Next

                'Do the update
                objPlayerRounds.Update()

            End With

            ' Reached only after Update returns; a failure leaves Changes set and is passed to the
            ' caller.
            Changes = False
            Return True

        Catch ex As System.Exception

            Throw ex

        Finally
            'Reset progress bar!
            SetProgressBar(Nothing, 0)
            ' The Finally block clears the progress bar and restores the buttons even when the
            ' save fails.
            Me.pnlButtons.Enabled = True
        End Try

    End Function

    Protected Overrides Function Save() As Boolean

        If Changes Then
            ' Nothing is written when the grid has no edits; that case still reports success.
            Return SaveChanges(m_objPlayerRounds)
        Else
            Return True
        End If

    End Function

    'Populate Grid
    Private Sub PopulateGrid(ByVal nFlightGroupID As Integer, ByVal nFlightID As Integer)

        'Setup
        Dim nRow As Integer
        Dim bAllFlights As Boolean
        Dim objPlayerRounds As CTournamentPlayerRounds = m_objPlayerRounds
        Dim objPlayerRound As CTournamentPlayerRound
        Dim objPlayer As CTournamentPlayer
        Dim nFlights As Integer
        Dim nRowCount As Integer
        Dim objFlightGroup As CFlightGroup
        Dim objFlight As CFlight
        Dim objFlights As CFlights
        Dim objArray As New ArrayList
        SetWaitCursor(True)

        objFlightGroup = m_objFlightGroups.Find(nFlightGroupID)
        If Not objFlightGroup Is Nothing Then
            objFlight = objFlightGroup.Flights.Find(nFlightID)
        End If
        ' No matching group means "<All>" was chosen, so every player round is shown and objArray
        ' stays empty.
        bAllFlights = objFlightGroup Is Nothing

        'Only populate the array if we have to (player or team flight?)
        If objFlightGroup Is Nothing Then
            'Leave it empty
        ElseIf objFlight Is Nothing Then

            'Get a list of players
            objFlights = objFlightGroup.Flights
            ' A group with no chosen flight (flight "<All>" or the -999 reset) collects the
            ' members of all its flights.
            For Each objFlight In objFlights
                AddFlightMembersToArray(objArray, objFlight)
            Next

        Else
            'Get a list of players
            AddFlightMembersToArray(objArray, objFlight)
        End If

        With grdInfo

            .Redraw = False
            .Rows.Count = .Rows.Fixed
            If bAllFlights Then
                nFlights = m_objPlayerRounds.Count
            Else
                nFlights = objArray.Count
            End If
            ' Rows are allocated up front; the fill loop counts rows actually written in
            ' nRowCount.
            .Rows.Count = .Rows.Fixed + nFlights

            'Populate rows
            nFlights = m_objPlayerRounds.Count
            nRowCount = .Rows.Fixed
            Dim nIndex As Integer
            For nIndex = 0 To nFlights - 1
                objPlayerRound = objPlayerRounds.Item(nIndex)
                objPlayer = objPlayerRound.TournamentPlayer
                If bAllFlights OrElse objArray.Contains(objPlayer.TournamentPlayerID) Then
                    With objPlayerRound
                        PopulateRow(nRowCount, .TournamentPlayerRoundID, _
                                    objPlayer.NameFull, objPlayer.Player.GARMEREXNumber, .GrossSkins, .NetSkins, _
                                    Nothing)
                    End With
                    nRowCount += 1
                End If
            Next

            'Sort
            .Sort(SortFlags.Ascending, 1)
            .AutoSizeRows()

            'Highlight first row
            If .Rows.Count > .Rows.Fixed Then
                .Select(.Rows.Fixed, .Cols.Fixed)
            End If

            .Redraw = True

        End With

        ' A fresh load has no edits, so any pending change flag from the previous view is cleared.
        Changes = False
        SetWaitCursor(False)

    End Sub

    Private Sub cboFG_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFG.SelectedIndexChanged
        Dim nNewFlightGroupID As Integer = Integer.Parse(Me.cboFG.Value)
        'If the value has not changed or they elected to proceed, continue
        If nNewFlightGroupID <> m_nFlightGroupID Then
            If PromptChanges() Then
                m_nFlightGroupID = nNewFlightGroupID
                m_nFlightID = mc_nReset
                PopulateFlights(m_nFlightGroupID)
            Else
                ' Putting the old value back fires this handler again, but the IDs then match and
                ' nothing more happens.
                Me.cboFG.Value = m_nFlightGroupID.ToString
            End If
        End If
    End Sub

    Private Sub cboFlight_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFlight.SelectedIndexChanged
        Dim nNewFlightID As Integer = Integer.Parse(Me.cboFlight.Value)
        If nNewFlightID <> m_nFlightID Then
            If PromptChanges() Then
                m_nFlightID = nNewFlightID
                ' The grid refill for a new group also comes through here, when PopulateFlights
                ' sets the flight combo.
                If Not m_bLoading Then PopulateGrid(m_nFlightGroupID, m_nFlightID)
            Else
                Me.cboFlight.Value = m_nFlightID.ToString
            End If
        End If
    End Sub

    Private Sub cboRound_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged
        Dim rdChosen As Integer = Integer.Parse(cboRound.Value)
        If rdChosen <> m_nRoundID Then

            If PromptChanges() Then

                m_nRoundID = rdChosen
                SetWaitCursor(True)
                Dim objTournamentRound As CTournamentRound = cboRound.GetRound(m_objRounds)
                ' The selected round's player rounds become the set that saving and the grid use
                ' from now on.
                m_objPlayerRounds = objTournamentRound.PlayerRounds
                If Not m_bLoading Then PopulateGrid(m_nFlightGroupID, m_nFlightID)
                SetWaitCursor(False)

            Else

                ' Restores the old round; the re-fired handler sees matching IDs and stops.
                cboRound.Value = m_nRoundID.ToString

            End If
        End If

    End Sub

#End Region

    Private Sub frmTPlayerSkins_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Turns back on the menu items SetupForm disabled.
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        CopyToAnotherRound()
    End Sub
End Class
