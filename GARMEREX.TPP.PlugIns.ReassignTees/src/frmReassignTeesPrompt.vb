' Fills a read-only grid that confirms a tee reassignment in one of two modes. For stroke play,
' SetupForm lists each affected player by round and asks Yes or No before pairings move. For a
' match group round, it lists the players or teams whose matches would otherwise span courses, and
' only OK is offered. Both modes first call SetupGrid to reset the grid, then re-caption and fill
' it. The hidden ID column holds player IDs, or team IDs in team mode.
Imports GARMEREX.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.FlexGrid

Friend Class frmReassignTeesPrompt

  Public Sub New(ByVal objTPP As TPPReassignTees)
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call
    m_objTPP = objTPP
  End Sub

#Region "Constants"

  ''' <summary>
  ''' {0} takes the match group round description and {1} the match group name.
  ''' </summary>
  Private Const mc_szPromptMatchGroupRound As String = "An entire match play round must be played on the same course.  Applying these changes would require {0} of {1} to be played over multiple courses.  The following need to be reassigned:"
  Private Const mc_szPromptStroke As String = "Applying this tee reassignment will move the pairing information for the following players (and the teams the player is a member of if pairings were done by teams) to the new course, if possible.  If pairings exist on the new course prior to this reassignment, the players will be removed from pairings.  If you choose to continue, please confirm pairings for accuracy.  Would you like to continue?"
  ''' <summary>
  ''' Must equal the number of GARMEREXGridColumns members, because SetupGrid creates this many
  ''' columns.
  ''' </summary>
  Private Const mc_nCols As Integer = 4

#End Region

#Region "Data Types"

  ''' <summary>
  ''' Column indexes into grdPlayers; DisplayID and DisplayRound stay hidden and carry keys and sort
  ''' values.
  ''' </summary>
  Private Enum GARMEREXGridColumns
    DisplayColumn
    DisplayColumn2
    DisplayRound
    DisplayID
  End Enum

#End Region

#Region "Member variables"

  Private m_objTPP As TPPReassignTees

#End Region

#Region "Internal Procedures"

  Friend Sub SetupForm(ByVal objRepairStroke As frmReassignTees.RepairPairings)
    Me.lblMessage.Text = mc_szPromptStroke
    Me.cmdOK.Text = "Yes"
    Me.cmdCancel.Text = "No"
    Me.SetupGrid()
    With Me.grdPlayers
      Dim objColumn As C1.Win.C1FlexGrid.Column
      .Redraw = False
      ' Reuses the first column for round descriptions and shows the second, which SetupGrid
      ' hides, for player names; merging lets equal adjacent round cells join.
      objColumn = .Cols(GARMEREXGridColumns.DisplayColumn)
      objColumn.Caption = "Round"
      objColumn.AllowMerging = True
      objColumn.Width = 100
      objColumn = Nothing
      objColumn = .Cols(GARMEREXGridColumns.DisplayColumn2)
      objColumn.Caption = "Player"
      objColumn.Visible = True
      objColumn = Nothing

      Dim objPlayers As CTournamentPlayers = Me.m_objTPP.Tournament().Players()
      Dim objRounds As CTournamentRounds = Me.m_objTPP.Tournament().Rounds()

      ' Rows are added one at a time, so Rows.Count follows nRow; rounds with no entry in
      ' objRepairStroke add nothing.
      Dim nRow As Integer = .Rows.Fixed
      For Each objTR As CTournamentRound In objRounds
        If objRepairStroke.RoundExists(objTR.TournamentRoundID) Then
          Dim objRound As Hashtable = objRepairStroke.RoundList(objTR.TournamentRoundID)
          Dim szRound As String = RoundDescription(objTR)
          For Each nPlayerID As Integer In objRound.Values
            Dim objPlayer As CTournamentPlayer = objPlayers.Find(nPlayerID, TPPTournamentPlayerFind.ID)
            .Rows.Count = (nRow + 1)
            .Item(nRow, GARMEREXGridColumns.DisplayColumn2) = objPlayer.NameFull()
            .Item(nRow, GARMEREXGridColumns.DisplayColumn) = szRound
            .Item(nRow, GARMEREXGridColumns.DisplayID) = nPlayerID
            .Item(nRow, GARMEREXGridColumns.DisplayRound) = objTR.Round
            nRow += 1
          Next nPlayerID
        End If
      Next objTR

      Functions.SizeOneColumn(Me.grdPlayers, GARMEREXGridColumns.DisplayColumn2)

      ' The second sort, on round number, sets the final order and groups rows by round.
      .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.DisplayColumn2)
      .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.DisplayRound)

      .Redraw = True
    End With

  End Sub

  Friend Sub SetupForm(ByVal objMatchGroupRound As CMatchGroupRound, ByVal objArrayMissing As System.Collections.ArrayList)

    Me.lblMessage.Text = String.Format(mc_szPromptMatchGroupRound, objMatchGroupRound.Description, objMatchGroupRound.MatchGroup.Name)

    SetupGrid()

    With Me.grdPlayers
      .Redraw = False
      Dim nRow As Integer
      Dim bFoundTeams As Boolean
      Dim bFoundMember As Boolean
      Dim bJustOneTeam As Boolean
      Dim nID As Integer
      Dim objPlayers As CTournamentPlayers
      Dim objPlayer As CTournamentPlayer
      Dim objMatches As CMatches
      Dim objMatch As CMatch
      Dim objTeam As CTeam

      objPlayers = Me.m_objTPP.Tournament().Players()
      ' This flag picks the mode: true lists individual players, false lists the teams containing
      ' each missing player.
      bFoundMember = objMatchGroupRound.MatchGroup.Flight.FlightGroup().Players()
      objMatches = objMatchGroupRound.Matches()

      If bFoundMember Then
        .Cols(GARMEREXGridColumns.DisplayColumn).Caption = "Players to Reassign"
      Else
        .Cols(GARMEREXGridColumns.DisplayColumn).Caption = "Teams to Reassign"
      End If
      ' Sized for one row per missing ID; in team mode several players can share a team, so unused
      ' rows are trimmed after the loop.
      .Rows.Count = .Rows.Fixed + objArrayMissing.Count
      nRow = .Rows.Fixed
      For Each nID In objArrayMissing
        objPlayer = objPlayers.Find(nID, TPPTournamentPlayerFind.ID)
        If bFoundMember Then
          .Item(nRow, GARMEREXGridColumns.DisplayColumn) = objPlayer.NameFull()
          .Item(nRow, GARMEREXGridColumns.DisplayID) = nID
          nRow += 1
        Else
          ' Checks each match's A side, then its B side, and stops at the first team holding the
          ' player; a player on no team gets no row.
          For Each objMatch In objMatches
            bFoundTeams = False
            If objMatch.AMemberID > 0 Then
              objTeam = objMatch.ATeam()
              bFoundTeams = Me.DisplayGridAddTeam(nRow, nID, objTeam, bJustOneTeam)
            End If
            If Not bFoundTeams AndAlso objMatch.BMemberID > 0 Then
              objTeam = objMatch.BTeam()
              bFoundTeams = Me.DisplayGridAddTeam(nRow, nID, objTeam, bJustOneTeam)
            End If
            ' nRow advances only when a new team row was written. Example: missing IDs 11 and 12
            ' both on team 5 give one row, so nRow and Rows.Count end at 2.
            If bFoundTeams Then
              If bJustOneTeam Then
                nRow += 1
              End If
              Exit For
            End If
          Next objMatch
        End If
      Next nID

      If Not bFoundMember Then
        .Rows.Count = nRow
      End If
      .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.DisplayColumn)
      .Redraw() = True
    End With
    ' Hides No so the dialog can only be acknowledged, then calls the base form's size handler.
    Me.cmdCancel.Visible = False
    MyBase.FormSizeChanged(Me, Nothing)

  End Sub

#End Region

#Region "Private methods"

  ''' <summary>
  ''' Returns whether objTeam contains player nID. When it does and the team ID is not yet listed,
  ''' it writes the team's names and ID into nRow and sets bAdvance.
  ''' </summary>
  Private Function DisplayGridAddTeam(ByVal nRow As Integer, ByVal nID As Integer, ByVal objTeam As CTeam, ByRef bAdvance As Boolean) As Boolean
    Dim objPlayer As CTournamentPlayer
    Dim objTeamMembers As CTeamMembers = objTeam.Members()
    Dim bFound As Boolean = False
    Dim nRowTeam As Integer
    bAdvance = False

    For Each objTeamMember As CTeamMember In objTeamMembers
      objPlayer = objTeamMember.Member
      If (Not objPlayer Is Nothing) AndAlso (objPlayer.TournamentPlayerID = nID) Then
        bFound = True
        With grdPlayers
          ' Full-text match on the ID column from the first data row; a result below that row
          ' means the team has no row yet.
          nRowTeam = .FindRow(objTeam.TeamID.ToString(), .Rows.Fixed, GARMEREXGridColumns.DisplayID, False, True, False)
          If nRowTeam < .Rows.Fixed Then
            bAdvance = True
            .Item(nRow, GARMEREXGridColumns.DisplayColumn) = objTeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
            .Item(nRow, GARMEREXGridColumns.DisplayID) = objTeam.TeamID
          End If
        End With
        Exit For
      End If
    Next objTeamMember
    Return bFound
  End Function

  Private Sub SetupGrid()
    With Me.grdPlayers
      ' Dropping to the header row discards any earlier fill.
      .Rows.Count = 1
      .Rows.Fixed = 1
      .Cols.Fixed = 0 ' no columns to have special formatting
      .Cols.Count = mc_nCols

      .ExtendLastCol = True
      .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
      .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
      .AllowEditing = False
      .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
      .AllowDrop = False
      .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
      .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.RestrictCols
      .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
      .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
      With .Cols(GARMEREXGridColumns.DisplayColumn)
        .Caption = "Name"
        .DataType = GetType(String)
        .Style.WordWrap = True
      End With
      With .Cols(GARMEREXGridColumns.DisplayColumn2)
        .Caption = "Round"
        .DataType = GetType(String)
        .Style.WordWrap = True
        ' Only the stroke overload makes this column visible.
        .Visible = False
      End With
      With .Cols(GARMEREXGridColumns.DisplayID)
        .Caption = "ID"
        .DataType = GetType(Integer)
        .Visible = False
      End With
      With .Cols(GARMEREXGridColumns.DisplayRound)
        .Caption = "ID"
        .DataType = GetType(Integer)
        .Visible = False
      End With
      Functions.SizeOneColumn(Me.grdPlayers, GARMEREXGridColumns.DisplayColumn)
    End With

  End Sub

#End Region

End Class
