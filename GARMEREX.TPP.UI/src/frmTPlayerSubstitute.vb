' Lets the user replace a player already entered in the current tournament with a club member, a
' player from the master list, or a guest, showing tournament players in grdPlayer and club
' members in grdSub. Club members come from the player array of a CTPPGHPInterface, and every grid
' row carries a hidden ArrayIndex that points into that array, or -1 when the player has no entry
' there; this index is what lets a substitution swap rows between the grids. Setup fills the
' tournament grid before the club grid, because the club pass looks each member up in the
' tournament grid by GARMEREX number and stores the index there instead of listing that member.
' Each substitution path updates the tournament player, refreshes its row, then calls
' AddSubstitutedPlayerToClub to put the outgoing player into the club grid or drop the incoming
' one from it. Both grids share one column layout, and a sort on either is repeated on the other.
Imports GARMEREX.TPP.Infrastructure.CALSAVIAInterface
Imports GARMEREX.GDU
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

Public Class frmTPlayerSubstitute : Inherits frmTemplateButtonsOnBottom
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' SetupForm must run after InitializeComponent, since it configures grdPlayer, grdSub and
    ''' cboShow, which only exist once the designer code has created them.
    ''' </summary>
    Public Sub New()
        MyBase.New()


        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Call SetupForm()
    End Sub

#End Region

#Region " Private Variables "
    ''' <summary>
    ''' Column positions shared by both grids, so one value addresses the same field in grdPlayer
    ''' and grdSub; the hidden ArrayIndex column holds the member's position in m_objEOArray, or -1
    ''' for a player with no entry there.
    ''' </summary>
    Private Enum GARMEREXGridColumns As Integer
        PlayerID = 0
        Name = 1
        GARMEREXNumber = 2
        LocalNumber = 3
        EntryNumber = 4
        HandicapIndex = 5
        Age = 6
        HandicapIndexRaw = 7
        HandicapHoles = 8
        ArrayIndex = 9
    End Enum

    ''' <summary>
    ''' The first index selects a field and the second a member, as GetLength(1) and the (field,
    ''' nArrayIndex) reads show; fields read here are 0 player ID, 1 GARMEREX number, 2 local
    ''' number, 3 name, 8 gender, 9 handicap holes, 10 raw handicap index, 12 text appended to the
    ''' shown index, and 19 birthdate.
    ''' </summary>
    Private m_objEOArray(,) As Object       ' 1 row per member
    ''' <summary>
    ''' Direction for the next handicap-index sort done by ProcessSort: set to True when a different
    ''' column is clicked and flipped when the same column is clicked again.
    ''' </summary>
    Private m_bSortAscending As Boolean     ' Control sorting
    Private m_nSortCol As GARMEREXGridColumns   ' One can get entire column in function with grid

    'Player collection
    Private m_objPlayers As CTournamentPlayers  ' Collection of players
    ''' <summary>
    ''' Master list handed to the select and guest dialogs and to BuildMasterPlayerFromEO, separate
    ''' from the tournament's own entries in m_objPlayers.
    ''' </summary>
    Private m_objMasterPlayers As CPlayers      ' Collection of players

    Private m_szClubName As String
    ''' <summary>
    ''' Source of the club name and the member array; it is disposed in the Closing handler.
    ''' </summary>
    Private m_objEO As CTPPGHPInterface

    ''' <summary>
    ''' Must equal the count of GARMEREXGridColumns values (0 to 9).
    ''' </summary>
    Private mc_nCols As Integer = 10

#End Region

#Region "Private Functions"

    Private Sub SetupForm()
        SetWaitCursor(True)

        m_objEO = New CTPPGHPInterface(True, True, True)

        Call SetupGrid(grdPlayer)
        Call SetupGrid(grdSub)
        Call PopulateCombo()

        m_objPlayers = g_objTournament.Players
        m_objMasterPlayers = g_objTPP.Players
        ' Must come before PopulateClubGrid, which searches grdPlayer by GARMEREX number to tag
        ' tournament rows with their member index and leave those members out of the club list.
        Call PopulatePlayerGrid()

        'Now populate club
        Dim bGridPopulated As Boolean
        ' The club grid is filled only when the interface loaded and returned a member array; in
        ' every other case bGridPopulated stays False.
        If m_objEO.LoadedOK Then
            m_szClubName = m_objEO.ClubName
            m_objEOArray = m_objEO.PlayerArray(0, 0, CTPPGHPInterface.EOGender.Unknown)
            If Not m_objEOArray Is Nothing Then
                Call PopulateClubGrid()
                bGridPopulated = True
            End If
        End If

        ' With no club data the empty grid still shows a name sort glyph, and the main form's
        ' player, team and flight menu items are switched off; the Closed handler switches them
        ' back on.
        If bGridPopulated = False Then
            'Must show sort on just set up grid with no data
            grdSub.ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Name)

            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
        End If

        SetWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Reads the hidden PlayerID of the current grdPlayer row and looks the entry up by ID; callers
    ''' first check that Row is a data row, since the fixed header row holds no ID to convert.
    ''' </summary>
    Private Function GetSelectedTournamentPlayer() As CTournamentPlayer
        Dim nTournamentPlayerID As Integer = _
                Convert.ToInt32(grdPlayer.Item(grdPlayer.Row, GARMEREXGridColumns.PlayerID).ToString)

        Return m_objPlayers.Find(nTournamentPlayerID, BusinessLayer.TPPTournamentPlayerFind.ID)
    End Function

    ''' <summary>
    ''' Shared tail of the member and master paths: swaps the master player into the tournament
    ''' entry, recomputes age, saves, applies the handicap values, then redraws the selected
    ''' grdPlayer row tagged with nArrayIndexSub.
    ''' </summary>
    Private Sub SubstitutePlayer(ByVal objTournamentPlayer As CTournamentPlayer, ByVal objNewMasterPlayer As CPlayer, _
                                ByVal decHI18 As Decimal, ByVal decTD18 As Decimal, _
                                ByVal bCHOverride As Boolean, ByVal nCH As Integer, _
                                Optional ByVal nArrayIndexSub As Integer = -1)
        With objTournamentPlayer
            .Substitute(objNewMasterPlayer)

            ' Set age
            If objNewMasterPlayer.Birthdate <= #12/31/1899# Then
                .Age = 0
            Else
                .Age = General.CalculateAge(objNewMasterPlayer.Birthdate)
            End If
            .Update()

            ' The handicap is applied against the tournament's first round, Rounds.Item(0), so at
            ' least one round must exist.
            .UpdateHandicapIndex(decHI18, decTD18, bCHOverride, nCH, g_objTournament.Rounds.Item(0), True)
            ' Writes to whatever row is current in grdPlayer, so the selection must not move
            ' between the caller reading it and this call.
            Call PopulatePlayerGridRow(objTournamentPlayer, grdPlayer.Row, nArrayIndexSub)
        End With
    End Sub

    ''' <summary>
    ''' Guest path: the dialog edits the selected tournament entry, then both grids are brought into
    ''' line with the result.
    ''' </summary>
    Private Sub SubstitutePlayerWithGuest()
        If grdPlayer.Row >= grdPlayer.Rows.Fixed Then
            Dim nSubRow As Integer
            Dim nSelectedArrayIndex As Integer   ' EO array index for selected pl
            Dim nSearchRow As Integer

            Dim objTournamentPlayer As CTournamentPlayer = GetSelectedTournamentPlayer()
            ' The outgoing player's member index is taken before the dialog runs, because it is
            ' what AddSubstitutedPlayerToClub needs to return that player to the club grid.
            nSelectedArrayIndex = Convert.ToInt32(grdPlayer.Item(grdPlayer.Row, GARMEREXGridColumns.ArrayIndex).ToString)

            Dim frmGuest As New frmTPlayerGuest(objTournamentPlayer, m_objPlayers, m_objMasterPlayers)

            If modTPPFunctions.SetupModalDialog(frmGuest, True) = DialogResult.OK Then
                Call SetWaitCursor(True)
                Application.DoEvents()

                ' Find the player in the club (Sub) grid.
                ' If player is found, get the array index from the club (sub) grid, 
                ' else record that a new club player is being added (nSubRow = -1)
                nSearchRow = grdSub.FindRow(objTournamentPlayer.Player.GARMEREXNumber.ToString, _
                                grdSub.Rows.Fixed, GARMEREXGridColumns.GARMEREXNumber, False, True, False)
                If nSearchRow > -1 Then
                    nSubRow = Convert.ToInt32(grdSub.Item(nSearchRow, GARMEREXGridColumns.ArrayIndex).ToString)
                Else
                    nSubRow = -1
                End If

                ' nSubRow is either the found EO array index of the found player or -1 if the player
                ' was not previously in the club (club collection was not in memory)
                Call PopulatePlayerGridRow(objTournamentPlayer, grdPlayer.Row, nSubRow)

                ' Substitute player in club (Sub) grid. When nSubRow is -1, this indicates a 
                ' a player was added (nSearch row is -1) to the club (Sub) grid
                ' in the call to PopulatePlayerGridRow() above (player was not in the club collection)
                ' When nSubRow is not -1, player was in the substitution (sub) collection (only)
                Call AddSubstitutedPlayerToClub(nSelectedArrayIndex, nSearchRow)

                Call SetWaitCursor(False)
            End If
            ' Runs whether the dialog was accepted or cancelled.
            Application.DoEvents()
        Else
            MessageBox.Show("Please select a player in the tournament list and try again.", "Tournament Pairing Program", _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Master path: the user picks a player from the master list in frmPlayerSelect, and the chosen
    ''' player replaces the selected tournament entry.
    ''' </summary>
    Private Sub SubstitutePlayerWithMaster()
        Dim bCHOverride As Boolean
        Dim decHI18, decTD18 As Decimal
        Dim nCH As Integer
        Dim nArrayIndex As Integer
        Dim nReturnColumn As GHINTPlayerFromMasterColumns
        Dim nTournamentPlayerArrayIndex As Integer
        Dim nSubRow As Integer
        Dim objNewMasterPlayer As CPlayer
        Dim objTournamentPlayer As CTournamentPlayer

        If grdPlayer.Row >= grdPlayer.Rows.Fixed Then
            objTournamentPlayer = GetSelectedTournamentPlayer()
            nTournamentPlayerArrayIndex = Convert.ToInt32(grdPlayer.Item(grdPlayer.Row, GARMEREXGridColumns.ArrayIndex).ToString)

            ' Translates the column shown in cboShow into the dialog's column choice; EntryNumber
            ' has no case, so for it nReturnColumn keeps its default value.
            Select Case DirectCast([Enum].Parse(GetType(GARMEREXGridColumns), cboShow.Value), GARMEREXGridColumns)
                Case GARMEREXGridColumns.Age
                    nReturnColumn = GHINTPlayerFromMasterColumns.Age
                Case GARMEREXGridColumns.GARMEREXNumber
                    nReturnColumn = GHINTPlayerFromMasterColumns.GARMEREXNumber
                Case GARMEREXGridColumns.LocalNumber
                    nReturnColumn = GHINTPlayerFromMasterColumns.LocalNumber
                Case GARMEREXGridColumns.HandicapIndex  ' Handicap index column is straight converted from differential
                    ' Handicap index display maps to the GARMEREX number column of the dialog.
                    nReturnColumn = GHINTPlayerFromMasterColumns.GARMEREXNumber
            End Select

            Dim frmSelect As New frmPlayerSelect(objTournamentPlayer, _
                                             m_objPlayers, m_objMasterPlayers, _
                                             nReturnColumn)

            If modTPPFunctions.SetupModalDialog(frmSelect, False) = DialogResult.OK Then
                Call SetWaitCursor(True)
                Application.DoEvents()

                objNewMasterPlayer = frmSelect.Player
                decHI18 = frmSelect.HandicapIndex
                ' The total differential is derived from the chosen index rather than taken from
                ' the dialog, so both values passed on agree.
                decTD18 = General.TotalDifferentialFromIndex(decHI18)
                bCHOverride = frmSelect.CourseHandicapOverride
                nCH = frmSelect.CourseHandicap

                ' If the chosen player is already listed in the club grid, that row's member index
                ' tags the tournament row and nSubRow tells AddSubstitutedPlayerToClub which club
                ' row to reuse.
                nSubRow = grdSub.FindRow(objNewMasterPlayer.GARMEREXNumber.ToString, grdSub.Rows.Fixed, _
                    GARMEREXGridColumns.GARMEREXNumber, False, True, False)
                If nSubRow > -1 Then
                    ' Substitute player that exists in club - found
                    nArrayIndex = Convert.ToInt32(grdSub.Item(nSubRow, GARMEREXGridColumns.ArrayIndex).ToString)
                Else
                    ' Substitute player is not already in the club
                    nArrayIndex = -1
                End If

                Call SubstitutePlayer(objTournamentPlayer, objNewMasterPlayer, decHI18, decTD18, _
                        bCHOverride, nCH, nArrayIndex)

                ' Example: the outgoing player had member index 7 and the incoming one sits on
                ' club row 4; row 4 is rewritten with member 7, so the two players trade places
                ' between the grids.
                Call AddSubstitutedPlayerToClub(nTournamentPlayerArrayIndex, nSubRow)
                Call SetWaitCursor(False)
            End If
            Application.DoEvents()
            ' The dialog is closed and disposed in both outcomes, after DoEvents has let pending
            ' messages run.
            frmSelect.Close()
            frmSelect.Dispose()
            frmSelect = Nothing
        Else
            MessageBox.Show("Please select a player in the tournament list and try again.", "Tournament Pairing Program", _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Member path: swaps the selected tournament player for the selected club member after a
    ''' Yes/No confirmation.
    ''' </summary>
    Private Sub SubstitutePlayerWithMember()
        Dim decHI18, decHI9, decHI18Raw, decTD18 As Decimal, nCH As Integer
        Dim nArrayIndexSub As Integer
        Dim nArrayIndexTourney As Integer
        Dim nColSelected As GARMEREXGridColumns
        Dim objNewMasterPlayer As CPlayer
        Dim sbMessage As New System.Text.StringBuilder
        Dim varData As Object

        ' Both grids need a data row selected, since the names, values and member indexes are all
        ' read from the current rows.
        If grdPlayer.Row >= grdPlayer.Rows.Fixed AndAlso grdSub.Row >= grdSub.Rows.Fixed Then
            ' Confirm they want to replace these two players
            nColSelected = DirectCast([Enum].Parse(GetType(GARMEREXGridColumns), cboShow.Value), GARMEREXGridColumns)

            ' Example message with Handicap Index shown: "Would you like to replace A (12.4) with
            ' B (8.1)?"; a side whose cell is Nothing, such as a blank age, gets no parentheses.
            sbMessage.Append("Would you like to replace ")
            With sbMessage
                .Append(grdPlayer.Item(grdPlayer.Row, GARMEREXGridColumns.Name).ToString)
                varData = grdPlayer.Item(grdPlayer.Row, nColSelected)
                If varData Is Nothing = False Then
                    .Append(" (")
                    .Append(varData.ToString)
                    .Append(")")
                End If
                .Append(" with ")

                .Append(grdSub.Item(grdSub.Row, GARMEREXGridColumns.Name).ToString)
                varData = grdSub.Item(grdSub.Row, nColSelected)
                If varData Is Nothing = False Then
                    .Append(" (")
                    .Append(varData.ToString)
                    .Append(")")
                End If

                .Append("?")
            End With

            If MessageBox.Show(sbMessage.ToString(), "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) _
                  = DialogResult.Yes Then

                Call SetWaitCursor(True)
                ' Get the tournament player object
                Dim objTournamentPlayer As CTournamentPlayer = GetSelectedTournamentPlayer()

                ' Get the array index of the selected player from the club (sub) grid
                nArrayIndexSub = Convert.ToInt32(grdSub.Item(grdSub.Row, GARMEREXGridColumns.ArrayIndex).ToString)

                ' Get the array index of the substituted player from the tournament (player) grid
                nArrayIndexTourney = Convert.ToInt32(grdPlayer.Item(grdPlayer.Row, GARMEREXGridColumns.ArrayIndex).ToString)

                ' Get a master player object from the substituted player's EO array
                objNewMasterPlayer = BuildMasterPlayerFromEO(m_objEO, m_objMasterPlayers, _
                        nArrayIndexSub, m_szClubName, m_objEOArray)

                ' Get the player's index information.
                Call GetHandicapIndexesFromEO(nArrayIndexSub, _
                        m_objEOArray, _
                        decHI18, _
                        decHI9, _
                        decTD18, _
                        decHI18Raw)

                ' No course handicap override here, and 999 is passed as the course handicap
                ' value.
                Call SubstitutePlayer(objTournamentPlayer, objNewMasterPlayer, decHI18, decTD18, _
                            False, CInt(999D), nArrayIndexSub)
                ' grdSub.Row is the chosen member's row: it is overwritten with the outgoing
                ' player when that player has a member index, and removed otherwise.
                Call AddSubstitutedPlayerToClub(nArrayIndexTourney, grdSub.Row)

                ' Reset the club array index in the player grid
                grdPlayer.Item(grdPlayer.Row, GARMEREXGridColumns.ArrayIndex) = nArrayIndexSub

                Call SetWaitCursor(False)
            End If
        Else
            MessageBox.Show("Please select a player in the tournament and club lists and try again.", "Tournament Pairing Program", _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' nArrayIndexPlayer is the outgoing player's member index (-1 if none) and nSubRow the
    ''' incoming player's row in grdSub (-1 if not listed); the club grid ends up listing the
    ''' outgoing member and no longer listing the incoming one.
    ''' </summary>
    Private Sub AddSubstitutedPlayerToClub(ByVal nArrayIndexPlayer As Integer, Optional ByVal nSubRow As Integer = -1)
        If nArrayIndexPlayer < 0 Then
            ' The player substituted by the sub is a substitution player, not part of the 
            ' unsubstituted club. Remove it from the sub grid in case they substitute
            ' the sub with someone else. This won't happen under normal usage, but it would
            ' if the user substituted a tournament player with a sub and then substituted
            ' the player they substituted with something else prior to closing the substitution form
            If nSubRow >= grdSub.Rows.Fixed Then
                grdSub.RemoveItem(nSubRow)
                ' Example: with 5 rows and one fixed, removing row 4 leaves 4 rows; 4 is not below
                ' the count, so the cursor moves to the new last row, 3.
                If nSubRow < grdSub.Rows.Count Then
                    ' Leave the cursor on the row beneath the deleted row
                    grdSub.Row = nSubRow
                ElseIf grdSub.Rows.Count > grdSub.Rows.Fixed Then
                    ' nSubRow was on the last row, so set the cursor on the new last row
                    grdSub.Row = grdSub.Rows.Count - 1
                    ' Else, there is no row to move the cursor to
                End If
            End If
        Else
            ' The sub was a club player that was originally substituted in the 
            ' the tournament. Ensure that it's removed from the club, or added
            ' back into it if this is the first time it's been substituted.
            If nSubRow = -1 Then
                ' Add a row to the sub grid
                grdSub.Rows.Count += 1
                nSubRow = grdSub.Rows.Count - 1
            End If
            ' Rewrites the incoming player's row, or the new last row, with the outgoing member's
            ' data taken from index nArrayIndexPlayer.
            Call PopulateClubGridRow(nSubRow, nArrayIndexPlayer, m_objEOArray)
        End If
    End Sub

    ''' <summary>
    ''' Lists each member of matching gender who is not already in the tournament; members found in
    ''' grdPlayer instead get their index written into that tournament row.
    ''' </summary>
    Private Sub PopulateClubGrid()
        Dim nArrayIndexSearch, nArrayIndex As Integer
        Dim nGridMaxCount As Integer = m_objEOArray.GetLength(1)
        Dim bSelect As Boolean
        Dim nRow, nGARMEREXNumber As Integer
        Dim nTDGender As TPPGender
        Dim nGridGender As TPPGender
        Dim bAllPlayers As Boolean

        With grdSub
            .Redraw = False
            ' Rows are allocated for every member up front and trimmed back to the rows actually
            ' written once the loop ends.
            .Rows.Count = .Rows.Fixed + nGridMaxCount
            nGridGender = g_objTournament.Gender
            ' A Mixed tournament lists every member; otherwise field 8 is converted and must equal
            ' the tournament's gender.
            bAllPlayers = nGridGender = TPPGender.Mixed
            nRow = .Rows.Fixed
            For nArrayIndex = 0 To nGridMaxCount - 1
                bSelect = bAllPlayers
                If bSelect = False Then
                    nTDGender = ConvertGender(m_objEOArray(8, nArrayIndex).ToString)
                    bSelect = nTDGender = nGridGender
                End If

                If bSelect Then
                    nGARMEREXNumber = Convert.ToInt32(m_objEOArray(1, nArrayIndex))
                    nArrayIndexSearch = grdPlayer.FindRow(nGARMEREXNumber.ToString, grdPlayer.Rows.Fixed, _
                            GARMEREXGridColumns.GARMEREXNumber, False, _
                            True, False)
                    If nArrayIndexSearch > -1 Then
                        ' Player was in the tournament already (substituted)
                        ' Store the array index
                        grdPlayer.Item(nArrayIndexSearch, GARMEREXGridColumns.ArrayIndex) = nArrayIndex
                    Else
                        ' Player was not in the tournament. Permit substituting
                        ' the club player with another sub
                        Call PopulateClubGridRow(nRow, nArrayIndex, m_objEOArray)

                        ' nRow only advances when a row was written, so skipped members leave no
                        ' gaps.
                        nRow += 1
                    End If
                End If
            Next

            .Rows.Count = nRow
            .AutoSizeRows()
            ' The rows are filled in array order and sorted by name at the end, and their
            ' ArrayIndex cells keep each row tied to its member after sorting.
            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Name)
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Fills one club row; every value is read from m_objEOArray at column nArrayIndex.
    ''' </summary>
    Private Sub PopulateClubGridRow(ByVal nRow As Integer, ByVal nArrayIndex As Integer, _
            ByVal objArray(,) As Object)
        Dim nAge, nCourseHandicap As Integer
        Dim strHandicapIndex As String
        Dim dtBirthdate As Date
        Dim decHandicapIndexRaw As Decimal

        With grdSub
            dtBirthdate = CType(m_objEOArray(19, nArrayIndex), DateTime)
            If dtBirthdate <= #12/31/1899# Then
                nAge = 0
            Else
                nAge = General.CalculateAge(dtBirthdate)
            End If
            ' A null raw index becomes 999, which is formatted for display and also kept in the
            ' hidden raw column used for sorting.
            decHandicapIndexRaw = Convert.ToDecimal(SQLServer.NullToValue(m_objEOArray(10, nArrayIndex), 999D))
            strHandicapIndex = HandicapIndexFormat(decHandicapIndexRaw, Nothing)
            If IsDBNull(m_objEOArray(12, nArrayIndex)) = False Then
                ' Field 12, when present, is appended to the formatted index text.
                strHandicapIndex &= CStr(m_objEOArray(12, nArrayIndex))
            End If

            .Item(nRow, GARMEREXGridColumns.PlayerID) = m_objEOArray(0, nArrayIndex)
            .Item(nRow, GARMEREXGridColumns.Name) = m_objEOArray(3, nArrayIndex)
            .Item(nRow, GARMEREXGridColumns.GARMEREXNumber) = m_objEOArray(1, nArrayIndex)
            Dim dblTemp As Double
            ' The local number is parsed as a plain integer: "00123" is stored as 123, while "12A"
            ' fails and leaves the cell blank.
            If Double.TryParse(m_objEOArray(2, nArrayIndex).ToString, Globalization.NumberStyles.Integer, Globalization.CultureInfo.CurrentCulture, dblTemp) Then
                .Item(nRow, GARMEREXGridColumns.LocalNumber) = Convert.ToInt32(dblTemp)
            Else
                .Item(nRow, GARMEREXGridColumns.LocalNumber) = Nothing
            End If
            .Item(nRow, GARMEREXGridColumns.HandicapIndex) = strHandicapIndex
            If nAge = 0 Then
                .Item(nRow, GARMEREXGridColumns.Age) = Nothing
            Else
                .Item(nRow, GARMEREXGridColumns.Age) = nAge
            End If
            .Item(nRow, GARMEREXGridColumns.HandicapIndexRaw) = decHandicapIndexRaw

            .Item(nRow, GARMEREXGridColumns.ArrayIndex) = nArrayIndex

            ' Field 9 goes to the hidden HandicapHoles column, with 18 used when it does not parse
            ' as an integer.
            If Double.TryParse(m_objEOArray(9, nArrayIndex).ToString, Globalization.NumberStyles.Integer, Globalization.CultureInfo.CurrentCulture, dblTemp) Then
                .Item(nRow, GARMEREXGridColumns.HandicapHoles) = Convert.ToInt32(dblTemp)      ' Raw handicap index status
            Else
                .Item(nRow, GARMEREXGridColumns.HandicapHoles) = 18
            End If
        End With
    End Sub

    ''' <summary>
    ''' Redraws one tournament row from the player object; zero GARMEREX or local numbers and a zero
    ''' age are stored as Nothing so the cells show blank.
    ''' </summary>
    Private Sub PopulatePlayerGridRow(ByVal objPlayer As CTournamentPlayer, ByVal nRow As Integer, ByVal nArrayIndex As Integer)
        Dim decHandicapIndexRaw As Decimal
        Dim nTemp As Integer
        With grdPlayer
            .Item(nRow, GARMEREXGridColumns.PlayerID) = objPlayer.TournamentPlayerID
            nTemp = objPlayer.Player.GARMEREXNumber
            If nTemp = 0 Then
                .Item(nRow, GARMEREXGridColumns.GARMEREXNumber) = Nothing
            Else
                .Item(nRow, GARMEREXGridColumns.GARMEREXNumber) = nTemp
            End If
            nTemp = objPlayer.Player.LocalNumber
            If nTemp = 0 Then
                .Item(nRow, GARMEREXGridColumns.LocalNumber) = Nothing
            Else
                .Item(nRow, GARMEREXGridColumns.LocalNumber) = objPlayer.Player.LocalNumber
            End If
            decHandicapIndexRaw = objPlayer.HandicapIndex
            .Item(nRow, GARMEREXGridColumns.HandicapIndex) = HandicapIndexFormat(decHandicapIndexRaw, Nothing)
            .Item(nRow, GARMEREXGridColumns.HandicapIndexRaw) = decHandicapIndexRaw
            ' Tournament rows always record 18 holes, whereas club rows take the value from field
            ' 9.
            .Item(nRow, GARMEREXGridColumns.HandicapHoles) = 18
            If objPlayer.Age = 0 Then
                .Item(nRow, GARMEREXGridColumns.Age) = Nothing
            Else
                .Item(nRow, GARMEREXGridColumns.Age) = objPlayer.Age
            End If
            .Item(nRow, GARMEREXGridColumns.Name) = objPlayer.NameFull
            .Item(nRow, GARMEREXGridColumns.ArrayIndex) = nArrayIndex
        End With
    End Sub

    ''' <summary>
    ''' Fills grdPlayer from the tournament's players, sorts it by name and selects the first row;
    ''' with no players the substitution buttons are disabled.
    ''' </summary>
    Private Sub PopulatePlayerGrid()
        Dim decHandicapIndex As Decimal
        Dim nCount As Integer = m_objPlayers.Count
        Dim nIndex, nRow As Integer
        Dim objPlayer As CTournamentPlayer

        With grdPlayer
            .Redraw = False
            .Rows.Count = .Rows.Fixed + nCount
            For nIndex = 0 To nCount - 1
                ' Assumes exactly one fixed row, as SetupGrid sets.
                nRow = nIndex + 1
                objPlayer = m_objPlayers(nIndex)

                ' Every row starts with member index -1; PopulateClubGrid later replaces it for
                ' players it finds in the club array.
                Call PopulatePlayerGridRow(objPlayer, nRow, -1)
            Next

            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Name)
            If .Rows.Count > .Rows.Fixed Then
                .Row = .Rows.Fixed
            Else
                cmdOK.Enabled = False
                cmdMaster.Enabled = False
                cmdGuest.Enabled = False
            End If
            If .Rows.Count > .Rows.Fixed Then
                .Row = .Rows.Fixed
            Else
                cmdOK.Enabled = False
            End If
            .AutoSizeRows()
            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Gives a grid the shared layout: one header row, mc_nCols columns, read-only whole-row
    ''' selection, single-column sorting, and only Name plus the GARMEREX number visible until
    ''' cboShow changes that.
    ''' </summary>
    Private Sub SetupGrid(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid)
        With grd
            .Redraw = False
            .Rows.Count = 1
            .Rows.Fixed = 1
            .Cols.Fixed = 0
            ' mc_nCols must match the enum count, or Cols.Item for the higher members would
            ' address missing columns.
            .Cols.Count = mc_nCols
            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
            With .Styles.Focus
                .BackColor = System.Drawing.SystemColors.Highlight
                .ForeColor = System.Drawing.SystemColors.HighlightText
            End With

            With .Cols.Item(GARMEREXGridColumns.PlayerID)
                .Visible = False
                .DataType = GetType(Integer)
            End With

            With .Cols.Item(GARMEREXGridColumns.GARMEREXNumber)
                .Caption = "GARMEREX No."
                .DataType = GetType(Integer)
                .Width = 70
            End With

            With .Cols.Item(GARMEREXGridColumns.LocalNumber)
                .Caption = "Local No."
                .Visible = False
                .Width = 70
            End With

            With .Cols.Item(GARMEREXGridColumns.EntryNumber)
                .Caption = "Entry No."
                .Visible = False
                .Width = 70
            End With

            With .Cols.Item(GARMEREXGridColumns.Age)
                .Caption = "Age"
                .DataType = GetType(Integer)
                .Visible = False
                .Width = 70
            End With

            With .Cols.Item(GARMEREXGridColumns.HandicapHoles)
                .DataType = GetType(Integer)
                .Visible = False    ' column hidden - status not displayed individually
            End With

            With .Cols.Item(GARMEREXGridColumns.HandicapIndexRaw)
                .DataType = GetType(Decimal)
                .Visible = False    ' column hidden - status not displayed individually
            End With

            With .Cols.Item(GARMEREXGridColumns.HandicapIndex)
                .Caption = "H.I."
                .DataType = GetType(String)
                .Width = 70
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Visible = False    ' column hidden - status not displayed individually
            End With

            With .Cols.Item(GARMEREXGridColumns.ArrayIndex)
                .DataType = GetType(Integer)
                .Visible = False
            End With

            With .Cols.Item(GARMEREXGridColumns.Name)
                .Caption = "Name"
                .DataType = GetType(String)
                .Style.WordWrap = True
            End With

            ' Name is sized to fill the width the other visible columns leave; the Resize handlers
            ' repeat this.
            Call Functions.SizeOneColumn(grd, GARMEREXGridColumns.Name)

            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Each item's value is the enum member's name, for example "HandicapIndex", which Enum.Parse
    ''' later turns back into column 5.
    ''' </summary>
    Private Sub PopulateCombo()
        With cboShow
            .AddItem("GARMEREX Number", GARMEREXGridColumns.GARMEREXNumber.ToString)
            .AddItem("Local Number", GARMEREXGridColumns.LocalNumber.ToString)
            .AddItem("Entry Number", GARMEREXGridColumns.EntryNumber.ToString)
            .AddItem("Handicap Index", GARMEREXGridColumns.HandicapIndex.ToString)
            .AddItem("Age", GARMEREXGridColumns.Age.ToString)
            .SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' Runs before either grid sorts itself: the other grid gets the same sort, and handicap-index
    ''' sorts are replaced by a sort on the hidden raw value in both grids.
    ''' </summary>
    Private Sub ProcessSort(ByRef eSort As C1.Win.C1FlexGrid.SortColEventArgs, ByVal grdOther As C1.Win.C1FlexGrid.C1FlexGrid)
        Dim nSortIndex As GARMEREXGridColumns = CType(eSort.Col, GARMEREXGridColumns)
        If m_nSortCol <> nSortIndex Then
            m_bSortAscending = True
        Else
            m_bSortAscending = Not m_bSortAscending
        End If

        m_nSortCol = nSortIndex

        Select Case nSortIndex
            ' Example: clicking H.I. twice sorts both grids ascending on the raw index, then
            ' descending; the formatted strings are never sorted.
            Case GARMEREXGridColumns.HandicapIndex

                ' Cancel current event -
                ' Do not sort on HandicapIndex - Sort on HandicapIndexRaw
                eSort.Cancel = True
                FlexGridSortByIndex(grdPlayer, CType(nSortIndex, Integer), _
                            GARMEREXGridColumns.HandicapHoles, GARMEREXGridColumns.HandicapIndexRaw, m_bSortAscending)
                FlexGridSortByIndex(grdSub, CType(nSortIndex, Integer), _
                            GARMEREXGridColumns.HandicapHoles, GARMEREXGridColumns.HandicapIndexRaw, m_bSortAscending)
                grdPlayer.TopRow = grdPlayer.Row
                grdSub.TopRow = grdSub.Row

            Case Else
                ' eSort is not cancelled here, so the clicked grid's own sort goes ahead while the
                ' other grid is sorted to the same column and order.
                grdOther.Sort(eSort.Order, CType(nSortIndex, Integer))
                grdOther.TopRow = grdOther.Row
        End Select
    End Sub

    Private Sub frmTPlayerSubstitute_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' Example: a client width of 808 gives each panel 808 \ 2 - 4 = 400 pixels.
        Dim nWidth As Integer = Me.ClientSize.Width \ 2 - 4
        pnlPlayer.Width = nWidth
        pnlSub.Width = nWidth
    End Sub

    ''' <summary>
    ''' Shows only the chosen extra column next to Name in both grids, then sorts both grids on it.
    ''' </summary>
    Private Sub cboShow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboShow.SelectedIndexChanged
        Dim nIndex As Integer
        Dim nColSelected As GARMEREXGridColumns = DirectCast([Enum].Parse(GetType(GARMEREXGridColumns), cboShow.Value), GARMEREXGridColumns)
        Dim nCol As GARMEREXGridColumns

        ' Set visibility on columns
        With grdPlayer
            For nIndex = 0 To .Cols.Count - 1
                nCol = CType(nIndex, GARMEREXGridColumns)
                Select Case nCol
                    ' Name and PlayerID are left as SetupGrid set them, so Name stays visible and
                    ' PlayerID hidden.
                    Case GARMEREXGridColumns.Name, GARMEREXGridColumns.PlayerID     ' Visible columns and hidden columns

                    Case nColSelected
                        .Cols(nIndex).Visible = True
                        grdSub.Cols(nIndex).Visible = True

                    Case Else
                        .Cols(nIndex).Visible = False
                        grdSub.Cols(nIndex).Visible = False
                End Select
            Next
        End With

        ' Sort if handicap index selected
        If nColSelected = GARMEREXGridColumns.HandicapIndex Then
            ' Do not sort on HandicapIndex - Sort on HandicapIndexRaw
            m_bSortAscending = True
            FlexGridSortByIndex(grdPlayer, GARMEREXGridColumns.HandicapIndex, _
                        GARMEREXGridColumns.HandicapHoles, GARMEREXGridColumns.HandicapIndexRaw, True)
            FlexGridSortByIndex(grdSub, GARMEREXGridColumns.HandicapIndex, _
                        GARMEREXGridColumns.HandicapHoles, GARMEREXGridColumns.HandicapIndexRaw, True)
            grdSub.TopRow = grdSub.Row
            grdPlayer.TopRow = grdPlayer.Row
        Else
            grdPlayer.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, CType(nColSelected, Integer))
            grdSub.Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, CType(nColSelected, Integer))
        End If
        ' Recording the column means a later header click on it flips the direction instead of
        ' starting ascending.
        m_nSortCol = nColSelected
    End Sub

#End Region


#Region "Public Events"

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Substitute the replaced player with the currently selected club player
        Call SubstitutePlayerWithMember()
    End Sub

    ''' <summary>
    ''' Both BeforeSort handlers pass the opposite grid so ProcessSort can keep the two in the same
    ''' order.
    ''' </summary>
    Private Sub grdPlayer_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdPlayer.BeforeSort
        Call ProcessSort(e, grdSub)
    End Sub

    Private Sub grdSub_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdSub.BeforeSort
        Call ProcessSort(e, grdPlayer)
    End Sub

    ''' <summary>
    ''' Scrolls so the selected row is the top visible row after sorting.
    ''' </summary>
    Private Sub grdPlayer_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdPlayer.AfterSort
        grdPlayer.TopRow = grdPlayer.Row
    End Sub

    Private Sub grdSub_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdSub.AfterSort
        grdSub.TopRow = grdSub.Row
    End Sub

    ''' <summary>
    ''' Releases the interface once the form closes; the field is cleared after disposal.
    ''' </summary>
    Private Sub frmTPlayerSubstitute_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If m_objEO Is Nothing = False Then
            m_objEO.Dispose()
        End If
        m_objEO = Nothing
    End Sub

    Private Sub cmdMaster_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdMaster.Click
        SubstitutePlayerWithMaster()
    End Sub

    Private Sub cmdGuest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdGuest.Click
        SubstitutePlayerWithGuest()
    End Sub

    ''' <summary>
    ''' Refits the Name column to the grid's new width.
    ''' </summary>
    Private Sub grdPlayer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPlayer.Resize
        Functions.SizeOneColumn(grdPlayer, GARMEREXGridColumns.Name)
    End Sub

    Private Sub grdSub_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdSub.Resize
        Functions.SizeOneColumn(grdSub, GARMEREXGridColumns.Name)
    End Sub

    ''' <summary>
    ''' Turns back on the main form's player, team and flight menu items that SetupForm turns off
    ''' when no club data is shown.
    ''' </summary>
    Private Sub frmTPlayerSubstitute_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub
#End Region
End Class
