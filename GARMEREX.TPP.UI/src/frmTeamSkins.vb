' Lets the user set gross and net skins flags for each team in one round and team group, filtered
' by flight group and flight. SetupForm fills the round, team-group, flight-group and flight
' combos with m_bLoading raised, so any selection handler that fires meanwhile loads team rounds
' without redrawing the grid, and then draws the grid once. Each later combo change checks unsaved
' edits through PromptChanges, stores the new ID, and either reloads m_objTeamRounds through
' GetTeamRounds or rebuilds the grid through PopulateGrid. SaveChanges writes the grid's flag
' columns back into team rounds, either for the current round or, through CopyToAnotherRound, for
' another round.
Option Strict On
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities

Public Class frmTeamSkins
    Inherits frmPlayerSetItem

''' <summary>
''' Stored as the flight ID when the flight group changes; it differs from the "&lt;All&gt;" value
''' -1, so whichever flight gets selected next counts as a change and the grid is rebuilt for the
''' new group.
''' </summary>
Private Const mc_nReset As Integer = -999
Private m_objRounds As CTournamentRounds
Private m_objFlightGroups As CFlightGroups
Private m_objTeamGroups As CTeamGroups
Private m_objTeamRounds As CTeamRounds
''' <summary>
''' Starts at -1, the value of the "&lt;All&gt;" entries, so selecting "&lt;All&gt;" during setup is
''' not treated as a change.
''' </summary>
Private m_nFlightID As Integer = -1
Private m_nFlightGroupID As Integer = -1
Private m_nRoundID As Integer
Private m_nTeamGroupID As Integer
''' <summary>
''' True only while SetupForm runs; GetTeamRounds and the flight handler skip grid rebuilds then, so
''' the grid is filled once at the end.
''' </summary>
Private m_bLoading As Boolean

Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    SetupForm()
End Sub

''' <summary>
''' Needs both a round and a team group selected, and relies on the handlers having already stored
''' m_nTeamGroupID; the team rounds come from that group's members for the chosen round.
''' </summary>
Private Sub GetTeamRounds()
    Dim objRound As CTournamentRound
    Dim objTeamGroup As CTeamGroup

    If cboRound.SelectedIndex >= 0 And cboTG.SelectedIndex >= 0 Then
        SetWaitCursor(True)
        objRound = cboRound.GetRound(m_objRounds)
        objTeamGroup = m_objTeamGroups.Find(m_nTeamGroupID)
        m_objTeamRounds = objTeamGroup.MemberRounds(objRound)
        If Not m_bLoading Then PopulateGrid(m_nFlightGroupID, m_nFlightID)
        SetWaitCursor(False)
    End If
End Sub
Public Overloads Sub SetupForm()
    Dim objFlightGroup As CFlightGroup
    Dim objTeamGroup As CTeamGroup

    m_bLoading = True
    SetWaitCursor(True)
    Me.grdInfo.Rows.MinSize = 35
    MyBase.SetupForm("Gross", "Net", False, True, "Team Members")
    m_objFlightGroups = g_objTournament.FlightGroups
    m_objFlightGroups.Sort(New CFlightGroupSort)
    m_objTeamGroups = g_objTournament.TeamGroups
    m_objTeamGroups.Sort(New CTeamGroupSort)
    m_objRounds = g_objTournament.Rounds
    cboRound.PopulateRounds(g_objTournament, m_objRounds, True, False, True, True, TPPScoringExists.Player, Nothing, False, True)
    With cboFG
        .Items.Clear()
        .AddItem("<All>", (-1).ToString)
        For Each objFlightGroup In m_objFlightGroups
            ' Flight groups with the Players flag set are not offered as filters.
            If Not objFlightGroup.Players Then
                .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
            End If
        Next
        .SelectedIndex = 0
    End With
    With cboTG
        .Items.Clear()

        For Each objTeamGroup In m_objTeamGroups
            .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString)
        Next
        ' The team-group combo can stay empty; LoadedOK then reports False and the grid is not
        ' filled.
        If .Items.Count > 0 Then .SelectedIndex = 0
    End With
    PopulateFlights(m_nFlightGroupID)
    ' m_objTeamRounds is only set through GetTeamRounds, which needs a round and a team group.
    ' Without both there is nothing to fill the grid from.
    If LoadedOK() Then PopulateGrid(m_nFlightGroupID, m_nFlightID)
    SetWaitCursor(False)
    m_bLoading = False

    Me.cmdCopy.Visible = m_objRounds.Count > 1
    FormSizeChanged(Me, Nothing)
    ' Disables the main menu items while this form is loaded; the Closed handler re-enables them.
    If LoadedOK() Then
        g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
    End If
End Sub

''' <summary>
''' True when at least one round and one team group exist to choose from.
''' </summary>
Public Function LoadedOK() As Boolean
    Return cboRound.Items.Count > 0 AndAlso cboTG.Items.Count > 0
End Function
Private Sub PopulateFlights(ByVal nFlightGroupID As Integer)
    Dim strFlightID As String
    Dim objFlightGroup As CFlightGroup
    Dim objFlights As CFlights
    Dim objFlight As CFlight

    With cboFlight
        Call .BeginUpdate()
        ' The previous flight is remembered before clearing so it stays selected if the new group
        ' has a flight with the same ID; otherwise the combo falls back to "<All>" at index 0.
        strFlightID = .Value
        Call .Items.Clear()
        Call .AddItem("<All>", (-1).ToString)

        ' When no group matches, only the "<All>" entry is listed.
        objFlightGroup = m_objFlightGroups.Find(nFlightGroupID)
        If Not objFlightGroup Is Nothing Then
            objFlights = objFlightGroup.Flights
            Call objFlights.Sort(New CFlightSort(CFlightSort.SortOptions.Name))
            For Each objFlight In objFlights
                Call .AddItem(objFlight.Name, objFlight.FlightID.ToString)
            Next
        End If
        If Not strFlightID Is Nothing AndAlso strFlightID.Length > 0 Then
            .Value = strFlightID
            If .SelectedIndex = -1 Then .SelectedIndex = 0
        Else
            .SelectedIndex = 0
        End If
        Call .EndUpdate()
    End With
End Sub

''' <summary>
''' Collects team IDs only; a team in several flights is added more than once, which PopulateGrid
''' tolerates because it tests membership with Contains.
''' </summary>
Private Sub AddFlightMembersToArray(ByVal objArray As ArrayList, ByVal objFlight As CFlight)
    Dim objMember As CFlightMember

    For Each objMember In objFlight.Members
        objArray.Add(objMember.Team.TeamID)
    Next
End Sub

''' <summary>
''' Any pending edits must be saved to the current round first; answering No disposes the dialog and
''' leaves.
''' </summary>
Private Sub CopyToAnotherRound()
    Dim frmR As frmRoundSelect
    Dim objRound As CTournamentRound

    objRound = CboRound.GetRound(m_objRounds)
    frmR = New frmRoundSelect(m_objRounds, objRound, True, False, True, True, TPPScoringExists.Player, Nothing)
    If Me.Changes Then
        If System.Windows.Forms.MessageBox.Show("You must first save your changes to the selected round before you can continue.  Do you wish to continue?", "Tournament Pairing Program", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            SaveChanges(m_objTeamRounds)
        Else
            ' No cancels the copy; the edits stay on the screen, unsaved.
            Call frmR.Dispose()
            Exit Sub
        End If
    End If
    If GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmR, False, Me) = System.Windows.Forms.DialogResult.OK Then
        Call System.Windows.Forms.Application.DoEvents()
        objRound = frmR.Round
        Call SetWaitCursor(True)
        ' Writes the rows currently in the grid, so only teams visible under the present flight
        ' filters, into the same team group's team rounds for the chosen round.
        With m_objTeamGroups.Find(m_nTeamGroupID)
            Call SaveChanges(.MemberRounds(objRound))
        End With
        Call SetWaitCursor(False)
        ' With Changes cleared by SaveChanges, switching the round combo lets its handler reload
        ' the grid from the target round.
        cboRound.Value = objRound.TournamentRoundID.ToString
    End If
    Call frmR.Close()
    Call frmR.Dispose()
End Sub

''' <summary>
''' Reads each grid row's team ID (column 0), gross flag (column 4) and net flag (column 5) and
''' applies them to the matching team round in objTeamRounds.
''' </summary>
Private Function SaveChanges(ByVal objTeamRounds As CTeamRounds) As Boolean
    Dim bGrossSkins As Boolean
    Dim bNetSkins As Boolean
    Dim nRow As Integer
    Dim nRowCount As Integer
    Dim nTeamID As Integer
    Dim strProgressMessage As String
    Dim objTeamRound As CTeamRound

    strProgressMessage = "Saving..."
    Try
        pnlButtons.Enabled = False
        Call SetProgressBar(strProgressMessage, 0)
        Call SetWaitCursor(True)
        With Me.grdInfo
            nRowCount = .Rows.Count - 1
            ' Progress is row times 100 over the last row index; with one fixed row and five rows
            ' in total, rows 1 to 4 report 25, 50, 75 and 100.
            For nRow = .Rows.Fixed To nRowCount
                nTeamID = Integer.Parse(.Item(nRow, 0).ToString)
                bGrossSkins = CBool(.Item(nRow, 4))
                bNetSkins = CBool(.Item(nRow, 5))
                objTeamRound = objTeamRounds.Find(nTeamID, TPPTeamRoundFind.TeamID)
                If objTeamRound.GrossSkins <> bGrossSkins OrElse objTeamRound.NetSkins <> bNetSkins Then
                    objTeamRound.GrossSkins = bGrossSkins
                    objTeamRound.NetSkins = bNetSkins
                End If
                ' Update is called for every row, not only for rows whose flags changed.
                objTeamRound.Update()
                Call SetProgressBar(strProgressMessage, CInt((nRow * 100) / nRowCount))
            Next
        End With
        Changes = False
        Return True
    Catch objEX As Exception
        Throw objEX
    Finally
        Call SetWaitCursor(False)
        Call SetProgressBar(Nothing, 0)
        pnlButtons.Enabled = True
    End Try
End Function

''' <summary>
''' Nothing is written when there are no edits, and that still counts as a successful save.
''' </summary>
Protected Overrides Function Save() As Boolean
    If Me.Changes Then
        Return SaveChanges(m_objTeamRounds)
    Else
        Return True
    End If
End Function

''' <summary>
''' With no matching flight group ("&lt;All&gt;") every team round is shown; otherwise only teams
''' belonging to the chosen flight, or to any flight of the group when the flight is "&lt;All&gt;".
''' </summary>
Private Sub PopulateGrid(ByVal nFlightGroupID As Integer, ByVal nFlightID As Integer)
    Dim objFlightGroup As CFlightGroup
    Dim bAllPlayers As Boolean
    Dim nRowCount As Integer
    Dim nIndex As Integer
    Dim nTeamIndex As Integer
    Dim objFlights As CFlights
    Dim objFlight As CFlight
    Dim objArray As ArrayList
    Dim objTeamRound As CTeamRound
    Dim objTeam As CTeam
    Dim objTournRound As CTournamentRound

    objArray = New ArrayList
    Call SetWaitCursor(True)
    objFlightGroup = m_objFlightGroups.Find(nFlightGroupID)
    If Not objFlightGroup Is Nothing Then
        objFlight = objFlightGroup.Flights.Find(nFlightID)
    End If
    bAllPlayers = objFlightGroup Is Nothing
    With Me.grdInfo
        If Not objFlightGroup Is Nothing Then
            If Not objFlight Is Nothing Then
                Call AddFlightMembersToArray(objArray, objFlight)
            Else
                objFlights = objFlightGroup.Flights
                For Each objFlight In objFlights
                    Call AddFlightMembersToArray(objArray, objFlight)
                Next
            End If
        End If
        .Redraw = False
        .Rows.Count = .Rows.Fixed
        If bAllPlayers Then
            nRowCount = m_objTeamRounds.Count
        Else
            nRowCount = objArray.Count
        End If
        ' Rows are sized for the worst case and trimmed after the loop; a flight of 5 members
        ' where 3 have team rounds gets 5 rows first, then Fixed plus 3.
        .Rows.Count = .Rows.Fixed + nRowCount

        nRowCount = m_objTeamRounds.Count
        nTeamIndex = .Rows.Fixed
        For nIndex = 0 To nRowCount - 1
            objTeamRound = m_objTeamRounds(nIndex)
            objTeam = objTeamRound.Team
            If bAllPlayers OrElse objArray.Contains(objTeam.TeamID) Then
                With objTeamRound
                    Call Me.PopulateRow(nTeamIndex, .TeamID, objTeam.Name, 0, .GrossSkins, .NetSkins, objTeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / "))
                End With
                nTeamIndex += 1
            End If
        Next
        ' Flight members from another team group have no team round here and get no row.
        .Rows.Count = nTeamIndex
        .AutoSizeRows()
        .Redraw = True
        ' The grid now mirrors stored data, so nothing is pending.
        Me.Changes = False
    End With

    Call SetWaitCursor(False)
End Sub

Private Sub cboFG_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFG.SelectedIndexChanged
    Dim nFlightGroupID As Integer

    nFlightGroupID = Integer.Parse(cboFG.Value)
    ' The same pattern runs in each combo handler: act only when the ID differs from the stored
    ' one, and if PromptChanges declines, put the old value back.
    If nFlightGroupID <> m_nFlightGroupID Then
        If PromptChanges() Then
            m_nFlightGroupID = nFlightGroupID
            ' Flight group changed, so the flight list is rebuilt and the reset ID forces the next
            ' flight selection to rebuild the grid.
            m_nFlightID = mc_nReset
            PopulateFlights(m_nFlightGroupID)
        Else
            ' Restoring the old value fires this handler again, but the ID then equals the stored
            ' one, so nothing happens.
            cboFG.Value = m_nFlightGroupID.ToString
        End If
    End If
End Sub

Private Sub cboFlight_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFlight.SelectedIndexChanged
    Dim nFlightID As Integer
    nFlightID = Integer.Parse(cboFlight.Value)
    If nFlightID <> m_nFlightID Then
        If PromptChanges() Then
            m_nFlightID = nFlightID
            If Not m_bLoading Then PopulateGrid(m_nFlightGroupID, m_nFlightID)
        Else
            cboFlight.Value = m_nFlightID.ToString
        End If
    End If
End Sub

Private Sub cboRound_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged
    Dim nRoundID As Integer
    ' Skips the moment the combo has no selection, when Value cannot be parsed as an ID.
    If cboRound.SelectedIndex >= 0 Then
        nRoundID = Integer.Parse(cboRound.Value)
        If nRoundID <> m_nRoundID Then
            If PromptChanges() Then
                m_nRoundID = nRoundID
                Call GetTeamRounds()
            Else
                cboRound.Value = m_nRoundID.ToString
            End If
        End If
    End If
End Sub

Private Sub cboTG_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTG.SelectedIndexChanged
    Dim nTeamGroupid As Integer
    If cboTG.SelectedIndex >= 0 Then
        nTeamGroupid = Integer.Parse(cboTG.Value)
        If nTeamGroupid <> m_nTeamGroupID Then
            If PromptChanges() Then
                m_nTeamGroupID = nTeamGroupid
                Call GetTeamRounds()
            Else
                cboTG.Value = m_nTeamGroupID.ToString
            End If
        End If
    End If
End Sub
''' <summary>
''' Restores the main menu items that SetupForm disabled.
''' </summary>
Private Sub frmTeamSkins_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
    g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
End Sub

Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
    CopyToAnotherRound()
End Sub
End Class
