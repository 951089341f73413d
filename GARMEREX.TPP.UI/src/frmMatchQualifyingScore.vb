' Lets the user pick a flight group and some of its match groups, then sets qualifying scores on
' those match groups from statistics gathered over the rounds before the first match-style round.
' SetupForm runs once from the constructor. It finds that first round and fills the combo with
' each flight group that owns a match group. Picking a group in the combo reloads the grid through
' LoadMatchGroups. Save uses the same m_nIDLast and m_nFirstRound state, and cmdOK closes the form
' only when Save returns True.
Option Explicit On

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Controls.Grid

Public Class frmMatchQualifyingScore
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom


#Region " Class Member Declarations "

    ''' <summary>
    ''' ID of the flight group whose match groups the grid shows; it starts at 0, and the combo
    ''' handler compares against it to skip reloading the same group.
    ''' </summary>
    Private m_nIDLast As Integer
    Private m_objFlightGroups As CFlightGroups
    Private m_objMatchGroups As CMatchGroups
    Private m_objRounds As CTournamentRounds
    ''' <summary>
    ''' Round number of the first Match, MatchPlayDoubleElim or RoundRobin round, in the order
    ''' m_objRounds yields them; it stays 0 when there is no such round.
    ''' </summary>
    Private m_nFirstRound As Integer

    ''' <summary>
    ''' Column indexes for gsFlight; the FlightID column actually holds MatchGroupID values, which
    ''' Save reads back.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        FlightID
        FlightName
    End Enum

    Private mc_nCols As Integer = 2

#End Region

#Region " Constructor "

    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SetupForm()

    End Sub

#End Region

#Region " Public Functions "

    Public Function LoadedOK() As Boolean
        ' For example, a first match-style round of 3 passes, while 1, or 0 when there is none,
        ' fails because no earlier round exists to score from.
        Return (cboFlightGroup.Items.Count > 0 AndAlso m_nFirstRound > 1)
    End Function

    Private Sub SetupGrid()
        With Me.gsFlight
            .Redraw = False
            ' Hidden integer column that carries the match group ID behind each visible name.
            Dim c As SelectionColumn = .Columns.Add(GetType(Integer))
            c.Visible = False
            c = .Columns.Add(GetType(String), "Flight")
            .Redraw = True
        End With
    End Sub

    Private Sub SetupForm()
        Dim oFlightGroup As CFlightGroup
        Dim oMatchGroup As CMatchGroup
        Dim oRound As CTournamentRound
        Dim arrFlightGroups As New ArrayList

        modGenericFunctions.SetWaitCursor(True)

        SetupGrid()

        m_objFlightGroups = g_objTournament.FlightGroups
        m_objMatchGroups = g_objTournament.MatchGroups
        m_objRounds = g_objTournament.Rounds

        For Each oRound In m_objRounds
            Select Case oRound.RoundType
                Case TPPRoundTypes.Match, TPPRoundTypes.MatchPlayDoubleElim, TPPRoundTypes.RoundRobin
                    m_nFirstRound = oRound.Round
                    Exit For
            End Select
        Next

        For Each oMatchGroup In m_objMatchGroups
            oFlightGroup = oMatchGroup.Flight.FlightGroup
            ' Keeps each flight group once, in the order its first match group appears.
            If Not arrFlightGroups.Contains(oFlightGroup) Then
                arrFlightGroups.Add(oFlightGroup)
            End If
        Next

        With cboFlightGroup
            For Each oFlightGroup In arrFlightGroups
                .AddItem(oFlightGroup.Name, oFlightGroup.FlightGroupID.ToString())
            Next
            ' Picking the first entry gives the change handler a group to load into the grid.
            If .Items.Count > 0 Then .SelectedIndex = 0
        End With

        modGenericFunctions.SetWaitCursor(False)
    End Sub

    Private Sub LoadMatchGroups()
        Dim oMatchGroup As CMatchGroup
        Dim i As Integer

        gsFlight.Available.Clear()
        gsFlight.Selected.Clear()

        Dim aryFlights As New ArrayList
        For Each oMatchGroup In m_objMatchGroups
            If oMatchGroup.Flight.FlightGroup.FlightGroupID = m_nIDLast Then
                aryFlights.Add(oMatchGroup)
            End If
        Next

        ' Row 0 holds IDs and row 1 holds names, with one column per match group; with no matches
        ' the second bound is -1, which gives an empty dimension.
        Dim aryFill(1, aryFlights.Count - 1) As Object
        For Each oMatchGroup In aryFlights
            aryFill(0, i) = oMatchGroup.MatchGroupID
            aryFill(1, i) = oMatchGroup.Name
            i += 1
        Next
        ' Every match group of the group starts in the Selected list, so the user removes the ones
        ' that should not be scored.
        gsFlight.Selected.Add(aryFill, False)
    End Sub

    Public Function Save() As Boolean
        Dim oFlightGrp As CFlightGroup = m_objFlightGroups.Find(m_nIDLast)
        Dim oStats As CGroupStatistics
        If gsFlight.Selected.Count = 0 Then
            MessageBox.Show("Please select 1 or more flights and try again.", _
                "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        Else
            ' Statistics are built for this flight group up to m_nFirstRound; Nothing ends the
            ' save before any match group is changed.
            oStats = MatchGroupQualifyingScoreStats(m_objRounds, m_nFirstRound, oFlightGrp)
            If oStats Is Nothing Then
                Return False
            End If
            Dim oSel As GARMEREX.Infrastructure.Controls.Grid.SelectionItem
            Dim oMatchGroup As CMatchGroup
            Try
                pnlButtons.Enabled = False
                modGenericFunctions.SetWaitCursor(True)

                Dim c As Integer = gsFlight.Selected.Count
                Dim i As Integer = 0
                modTPPFunctions.SetProgressBar("Setting Qualifying Scores...", 0)
                For Each oSel In gsFlight.Selected
                    oMatchGroup = m_objMatchGroups.Find(CInt(oSel(GARMEREXGridColumns.FlightID)))
                    If Not oMatchGroup Is Nothing Then
                        MatchGroupQualifyingScoreSet(oStats, oMatchGroup)
                    End If
                    i += 1
                    ' Percent done after each item; with 3 selected it steps 33, 67 and 100.
                    modTPPFunctions.SetProgressBar("Setting Qualifying Scores...", _
                        CInt(CDbl(100 * i) / CDbl(c)))

                Next

                Return True

            Catch exc As Exception

                Throw exc

            Finally

                ' Runs after both Return True and the rethrow, so buttons, progress bar and cursor
                ' are always restored.
                pnlButtons.Enabled = True
                modTPPFunctions.SetProgressBar(Nothing, 0)
                modGenericFunctions.SetWaitCursor(False)
            End Try
        End If
    End Function


#End Region

#Region " Event Handlers "

    Private Sub cboFlightGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFlightGroup.SelectedIndexChanged
        If cboFlightGroup.SelectedIndex > -1 Then
            ' Reloads only when the chosen group differs from the one already shown.
            If m_nIDLast <> CInt(cboFlightGroup.Value) Then
                m_nIDLast = CInt(cboFlightGroup.Value)
                LoadMatchGroups()
            End If
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Me.Save() Then Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub


#End Region

End Class
