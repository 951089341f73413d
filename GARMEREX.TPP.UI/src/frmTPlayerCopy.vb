' Copies players from another tournament into the current tournament (g_objTournament) through a
' two-list selection grid. Picking a source tournament in cboTournament makes PopulateGrid list
' its players. Those not yet in the current tournament go to Available, those already in it go to
' Selected, and the sign of the hidden TPPID column records which case each row is. Save then adds
' each Selected row with a positive TPPID to the current tournament, carrying over the source
' player's last-round handicap data, and removes each Available row with a negative TPPID.
' SetupForm runs under m_bLoading so the combo handlers neither reload nor prompt mid-setup, and
' m_bChanges, set by grid moves, drives the save prompt on switching tournaments or closing.
Imports GARMEREX.TPP.TPPInterface
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.InternetServices.XML
Imports GARMEREX.Infrastructure.Controls.Grid
Imports GARMEREX.Infrastructure.Utilities

Public Class frmTPlayerCopy

    ''' <summary>
    ''' SetupForm runs after InitializeComponent because it works on the designer-created grid and
    ''' combos.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm()

    End Sub

#Region " Enums "
    ''' <summary>
    ''' Each member's integer value is the index of a gsPlayer column, and the code casts between
    ''' the two freely; members with an empty Description are columns that SetupGrid hides.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        <System.ComponentModel.Description("")> _
        PlayerID
        <System.ComponentModel.Description("Name")> _
        Name
        <System.ComponentModel.Description("GARMEREX Number")> _
        GARMEREXNumber
        <System.ComponentModel.Description("Local Number")> _
        LocalNumber
        <System.ComponentModel.Description("Handicap Index")> _
        HandicapIndex
        ''' <summary>
        ''' Holds the decimal handicap index used as the sort key, because the visible HandicapIndex
        ''' column holds formatted text.
        ''' </summary>
        <System.ComponentModel.Description("")> _
        HandicapIndexSort
        <System.ComponentModel.Description("")> _
        HandicapHoles
        <System.ComponentModel.Description("Entry Number")> _
        EntryNumber
        <System.ComponentModel.Description("Club Name")> _
        Club
        <System.ComponentModel.Description("State")> _
        State
        <System.ComponentModel.Description("Gender")> _
        Gender
        <System.ComponentModel.Description("Active")> _
        Active
        <System.ComponentModel.Description("Sort Sequence 1")> _
        SortSequence1
        <System.ComponentModel.Description("Sort Sequence 2")> _
        SortSequence2
        <System.ComponentModel.Description("Sort Sequence 3")> _
        SortSequence3
        <System.ComponentModel.Description("Sort Sequence 4")> _
        SortSequence4
        <System.ComponentModel.Description("Sort Sequence Alpha 1")> _
        SortSequenceAlpha1
        <System.ComponentModel.Description("Sort Sequence Alpha 2")> _
        SortSequenceAlpha2
        <System.ComponentModel.Description("Age")> _
        Age
        ''' <summary>
        ''' Positive means the source tournament's TournamentPlayerID of a player not yet in the
        ''' current tournament; negative means minus the current tournament's TournamentPlayerID of
        ''' a player already in it.
        ''' </summary>
        <System.ComponentModel.Description("")> _
        TPPID
    End Enum
#End Region
    Private m_objTournaments As CTournaments
    Private m_objTournament As CTournament 'selected tournament
    ''' <summary>
    ''' Players of the source tournament picked in cboTournament, refilled by PopulateGrid.
    ''' </summary>
    Private m_objPlayersTournament As CTournamentPlayers
    ''' <summary>
    ''' Players of the current tournament, the target that Save adds to and removes from.
    ''' </summary>
    Private m_objPlayers As CTournamentPlayers
    Private m_objTPRTournament As CTournamentPlayerRounds
    ''' <summary>
    ''' Highest-indexed round of the source tournament, whose player rounds supply handicap index,
    ''' differential and status.
    ''' </summary>
    Private m_objRoundLastTournament As CTournamentRound
    Private m_bSortAscending As Boolean
    ''' <summary>
    ''' Maps a source TournamentPlayerID to that player's last-round record; filled by PopulateGrid
    ''' and read again by Save.
    ''' </summary>
    Private m_objHashTPR As System.Collections.Hashtable
    ''' <summary>
    ''' Last header clicked, compared in gsPlayer_BeforeSort to decide whether a click on the
    ''' handicap index column toggles direction or restarts ascending.
    ''' </summary>
    Private m_nColLastSort As GARMEREXGridColumns
    ''' <summary>
    ''' True while SetupForm runs; it makes PromptChanges answer True without asking and stops
    ''' cboTournament_SelectedIndexChanged from filling the grid.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Set by any move in the grid and cleared after loading, saving or declining the save prompt.
    ''' </summary>
    Private m_bChanges As Boolean

    ''' <summary>
    ''' The handicap index column is sorted through a sort object built from the hidden
    ''' HandicapIndexSort and HandicapHoles columns, always ascending here. ShowSort then puts the
    ''' sort mark on the visible column, because the actual key lies in hidden columns. Every other
    ''' column uses the grid's own ascending sort.
    ''' </summary>
    Private Sub SortGrid(ByVal nValue As GARMEREXGridColumns)

        If nValue = GARMEREXGridColumns.HandicapIndex Then
            m_bSortAscending = True
            gsPlayer.Columns.Sort(New CGHINSelectionHandicapIndexSort(m_bSortAscending, CType(GARMEREXGridColumns.HandicapIndexSort, Integer), CType(GARMEREXGridColumns.HandicapHoles, Integer)))
            gsPlayer.Columns.ShowSort(m_bSortAscending, CType(nValue, Integer))
        Else
            gsPlayer.Columns.Sort(GARMEREXSelectionSortFlags.Ascending, CType(nValue, Integer))
        End If

    End Sub
    ''' <summary>
    ''' Sets up the grid, the combos and the players of the selected tournament
    ''' </summary>
    Public Sub SetupForm()

        ' Selecting the first combo entry below raises cboTournament_SelectedIndexChanged; this
        ' flag lets that handler set m_objTournament without prompting or filling the grid before
        ' m_objPlayers is ready.
        m_bLoading = True

        SetWaitCursor(True)

        'setup the flexgrids
        SetupGrid()

        PopulateCombo()

        'setup the tournament object
        m_objTournaments = g_objTPP.Tournaments

        ' The current tournament itself is skipped by the empty first branch; others are listed
        ' only when their gender matches the current tournament's or is 0.
        For Each objTourn As CTournament In m_objTournaments
            If objTourn.TournamentID = g_objTournament.TournamentID Then
            ElseIf objTourn.Gender = g_objTournament.Gender OrElse objTourn.Gender = 0 Then
                cboTournament.AddItem(objTourn.Name, objTourn.TournamentID.ToString)
            End If
        Next

        If cboTournament.Items.Count > 0 Then
            cboTournament.SelectedIndex = 0
        End If

        'get the tournament players
        m_objPlayers = g_objTournament.Players

        ' With no qualifying tournament the combo is empty and m_objTournament stays Nothing, so
        ' the grid is not filled at all.
        If LoadedOK() Then

            PopulateGrid()

            'Load User defaults
            SetupDefaultsLoad(Me)

            ' Without a saved Show choice, the GARMEREX number column is shown and sorted.
            If cboShow.SelectedIndex = -1 Then
                cboShow.Value = GARMEREXGridColumns.GARMEREXNumber.ToString
                SortGrid(GARMEREXGridColumns.GARMEREXNumber)
            End If

        End If

        ' Clears the flag so that grid events raised while loading are not taken as user changes.
        m_bChanges = False
        m_bLoading = False

        SetWaitCursor(False)

        If LoadedOK() Then
            ' Called with False only when loading succeeded; the Closed handler passes True to the
            ' same menu call.
            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
        End If

    End Sub
    Public Function LoadedOK() As Boolean
        'the form is loaded successfully if a valid tournament was obtained
        Return cboTournament.Items.Count > 0
    End Function

    ''' <summary>
    ''' Removes the entries that make no sense as a choice: the two ID columns, the Name column that
    ''' always stays visible and the two hidden sort helpers. SelectedIndex -1 lets SetupForm tell
    ''' whether saved defaults picked a column.
    ''' </summary>
    Private Sub PopulateCombo()
        cboShow.LoadFromEnum(GetType(GARMEREXGridColumns), True)
        cboShow.RemoveItem(GARMEREXGridColumns.PlayerID.ToString)
        cboShow.RemoveItem(GARMEREXGridColumns.TPPID.ToString)
        cboShow.RemoveItem(GARMEREXGridColumns.Name.ToString)
        cboShow.RemoveItem(GARMEREXGridColumns.HandicapIndexSort.ToString)
        cboShow.RemoveItem(GARMEREXGridColumns.HandicapHoles.ToString)
        cboShow.SelectedIndex = -1
    End Sub
    ''' <summary>
    ''' Columns are added in GARMEREXGridColumns order, so adding, removing or reordering one here
    ''' needs the same change in the enum.
    ''' </summary>
    Private Sub SetupGrid()

        Dim gsTPR As GARMEREXSelection
        Dim objColumn As GARMEREX.Infrastructure.Controls.Grid.SelectionColumn

        gsTPR = Me.gsPlayer

        'Player Columns

        objColumn = gsTPR.Columns.Add(GetType(Integer))
        ' Column 0, PlayerID, holds the master player ID and is never shown.
        objColumn.Visible = False

        objColumn = gsTPR.Columns.Add(GetType(String), "Player")
        objColumn.Width = 220

        objColumn = gsTPR.Columns.Add(GetType(Integer), "GARMEREX No.")
        objColumn.Width = 60

        objColumn = gsTPR.Columns.Add(GetType(Integer), "Local No.")
        objColumn.Width = 60

        objColumn = gsTPR.Columns.Add(GetType(String), "H.I.")
        objColumn.TextAlign = GARMEREXSelectionTextAlign.Far
        objColumn.Width = 60

        ' HandicapIndexSort: hidden decimal key for the handicap index sort.
        objColumn = gsTPR.Columns.Add()
        objColumn.DataType = GetType(Decimal)
        objColumn.Visible = False

        ' HandicapHoles: hidden integer that PopulateGrid always fills with 18, read by the
        ' handicap index sort.
        objColumn = gsTPR.Columns.Add()
        objColumn.DataType = GetType(Integer)
        objColumn.Visible = False

        objColumn = gsTPR.Columns.Add(GetType(Integer), "Entry No.")
        objColumn.Width = 60

        objColumn = gsTPR.Columns.Add(GetType(String), "Club")
        objColumn.Width = 60

        objColumn = gsTPR.Columns.Add(GetType(String), "State")
        objColumn.Width = 60

        objColumn = gsTPR.Columns.Add(GetType(String), "Gender")
        objColumn.Width = 60

        objColumn = gsTPR.Columns.Add(GetType(Boolean), "Active")
        objColumn.Width = 60
        ' The Boolean Active value is displayed as Yes or No.
        objColumn.Format = "Yes/No"

        objColumn = gsTPR.Columns.Add(GetType(Integer), "Sort Seq. 1")
        objColumn.Width = 60

        objColumn = gsTPR.Columns.Add(GetType(Integer), "Sort Seq. 2")
        objColumn.Width = 60

        objColumn = gsTPR.Columns.Add(GetType(Integer), "Sort Seq. 3")
        objColumn.Width = 60

        objColumn = gsTPR.Columns.Add(GetType(Integer), "Sort Seq. 4")
        objColumn.Width = 60

        ' The two alpha sort columns reuse the numeric header text; only their cboShow entries,
        ' taken from the enum, differ.
        objColumn = gsTPR.Columns.Add(GetType(String), "Sort Seq. 1")
        objColumn.Width = 60

        objColumn = gsTPR.Columns.Add(GetType(String), "Sort Seq. 2")
        objColumn.Width = 60

        objColumn = gsTPR.Columns.Add(GetType(Integer), "Age")
        objColumn.Width = 60

        objColumn = gsTPR.Columns.Add(GetType(Integer))
        ' TPPID, hidden, carrying the signed ID that Save acts on.
        objColumn.Visible = False

        gsTPR = Nothing

    End Sub
    ''' <summary>
    ''' Fills both lists from the source tournament. Rows are collected in two arrays and added in
    ''' bulk; note the names are crossed, with arValues feeding Available and arValuesAvailable
    ''' feeding Selected.
    ''' </summary>
    Private Sub PopulateGrid()

        ' Despite the m_ prefix, these are local variables, not fields.
        Dim m_objPlayer As CTournamentPlayer
        Dim m_objPlayerTournament As CTournamentPlayer
        Dim m_objPlayerMaster As CPlayer
        Dim m_objPlayerDuplicate As CTournamentPlayer
        Dim m_objTPR As CTournamentPlayerRound
        Dim objPlayerRoundLast As CTournamentPlayerRound
        Dim arValues(,) As Object
        Dim arValuesAvailable(,) As Object
        Dim n As Integer
        Dim nRows As Integer
        Dim nCols As Integer
        Dim nAvailable As Integer
        Dim nSelected As Integer
        Dim objPlayerDuplicate As CTournamentPlayer
        Dim oPlayerHash As System.Collections.Hashtable
        Dim nGender As TPPGender
        Dim bAllGenderType As Boolean
        Dim dtBirthdate As Date
        Dim nAge As Integer
        Dim dAgeNew As Decimal
        Dim dIndex As Decimal


        'get the player value list for all players
        m_objPlayersTournament = m_objTournament.Players
        Dim rndCol As CTournamentRounds = m_objTournament.Rounds
        ' The last entry of the rounds collection is taken as the final round.
        m_objRoundLastTournament = rndCol(rndCol.Count - 1)

        ' The hash is reused across source switches and cleared so records of a previously picked
        ' tournament do not remain.
        If IsNothing(m_objHashTPR) = True Then
            m_objHashTPR = New System.Collections.Hashtable
        Else
            m_objHashTPR.Clear()
        End If

        ' A source tournament without rounds has no last-round records.
        If Not m_objRoundLastTournament Is Nothing Then
            m_objTPRTournament = m_objRoundLastTournament.PlayerRounds
            For Each m_objTPR In m_objTPRTournament
                ' Hashtable.Add raises on a repeated key, so each TournamentPlayerID may appear
                ' only once among the round's player rounds.
                m_objHashTPR.Add(m_objTPR.TournamentPlayerID, m_objTPR)
            Next
        End If

        With gsPlayer

            ' Drawing is suspended during the bulk fill and turned back on at the end.
            .Redraw = False

            .Available.Clear()
            .Selected.Clear()

            nCols = .Columns.Count - 1

            ' Arrays are laid out as (column, row) because ReDim Preserve can only resize the last
            ' dimension and rows are added one at a time; each starts with one empty row slot.
            ReDim arValues(nCols, 0)
            ReDim arValuesAvailable(nCols, 0)

            nRows = m_objPlayersTournament.Count
            nGender = g_objTournament.Gender
            ' A current tournament gender of 0 turns off the gender filter applied to Available
            ' rows below.
            bAllGenderType = (nGender = 0)

            oPlayerHash = New System.Collections.Hashtable
            For Each m_objPlayer In m_objPlayers
                ' Keyed by master PlayerID; a master player entered twice in the current
                ' tournament would make Add raise.
                oPlayerHash.Add(m_objPlayer.Player.PlayerID, m_objPlayer)
            Next

            For n = 0 To nRows - 1

                m_objPlayerTournament = m_objPlayersTournament.Item(n)
                m_objPlayerMaster = m_objPlayerTournament.Player
                ' The Hashtable indexer returns Nothing for an absent key, so players without a
                ' last-round record get Nothing here.
                objPlayerRoundLast = m_objHashTPR(m_objPlayerTournament.TournamentPlayerID)

                objPlayerDuplicate = oPlayerHash(m_objPlayerMaster.PlayerID)

                ' Players not yet in the current tournament go to Available, subject to the gender
                ' filter; players already in it go to Selected whatever their gender.
                If IsNothing(objPlayerDuplicate) = True Then

                    If bAllGenderType = True OrElse nGender = m_objPlayerMaster.Gender Then
                        dtBirthdate = m_objPlayerMaster.Birthdate
                        ' Birthdates on or before 1/1/1900 count as unknown, giving age 0 and a
                        ' blank Age cell.
                        If dtBirthdate <= #1/1/1900# Then
                            nAge = 0
                        Else
                            nAge = GARMEREX.Infrastructure.Utilities.General.CalculateAge(dtBirthdate)
                        End If
                        arValues(0, nAvailable) = m_objPlayerMaster.PlayerID
                        arValues(1, nAvailable) = m_objPlayerTournament.NameFull
                        ' Zero or negative numbers are shown as blank cells.
                        If m_objPlayerMaster.GARMEREXNumber > 0 Then
                            arValues(2, nAvailable) = m_objPlayerMaster.GARMEREXNumber
                        Else
                            arValues(2, nAvailable) = Nothing
                        End If
                        If m_objPlayerMaster.LocalNumber > 0 Then
                            arValues(3, nAvailable) = m_objPlayerMaster.LocalNumber
                        Else
                            arValues(3, nAvailable) = Nothing
                        End If

                        ' From here columns are addressed through the enum; the literal indexes 0
                        ' to 3 above match PlayerID, Name, GARMEREXNumber and LocalNumber.
                        arValues(GARMEREXGridColumns.EntryNumber, nAvailable) = m_objPlayerMaster.EntryNumber
                        If nAge > 0 Then
                            arValues(GARMEREXGridColumns.Age, nAvailable) = nAge
                        Else
                            arValues(GARMEREXGridColumns.Age, nAvailable) = Nothing
                        End If

                        ' A positive source ID marks this row for Save to add if it is moved to
                        ' Selected.
                        arValues(GARMEREXGridColumns.TPPID, nAvailable) = m_objPlayerTournament.TournamentPlayerID

                        arValues(GARMEREXGridColumns.Club, nAvailable) = m_objPlayerTournament.ClubName
                        If IsNothing(m_objPlayerMaster.Address) = False Then
                            ' State stays empty when the master player has no address.
                            arValues(GARMEREXGridColumns.State, nAvailable) = m_objPlayerMaster.Address.State
                        End If

                        arValues(GARMEREXGridColumns.Club, nAvailable) = m_objPlayerTournament.ClubName
                        arValues(GARMEREXGridColumns.SortSequence1, nAvailable) = m_objPlayerTournament.SortSequence(1)
                        arValues(GARMEREXGridColumns.SortSequence2, nAvailable) = m_objPlayerTournament.SortSequence(2)
                        arValues(GARMEREXGridColumns.SortSequence3, nAvailable) = m_objPlayerTournament.SortSequence(3)
                        arValues(GARMEREXGridColumns.SortSequence4, nAvailable) = m_objPlayerTournament.SortSequence(4)
                        arValues(GARMEREXGridColumns.SortSequenceAlpha1, nAvailable) = m_objPlayerTournament.SortSequenceAlpha(1)
                        arValues(GARMEREXGridColumns.SortSequenceAlpha2, nAvailable) = m_objPlayerTournament.SortSequenceAlpha(2)

                        arValues(GARMEREXGridColumns.Gender, nAvailable) = m_objPlayerMaster.Gender.ToString

                        ' 999 is used when there is no last-round record; the same decimal goes to
                        ' the hidden sort column and its formatted text to the visible one.
                        dIndex = New Decimal(999.0)
                        If IsNothing(objPlayerRoundLast) = False Then
                            dIndex = objPlayerRoundLast.HandicapIndex
                        End If
                        Dim strIndex As String = HandicapIndexFormat(dIndex, Nothing)

                        ' Active is True only when a last-round record exists and its status is
                        ' Active.
                        arValues(GARMEREXGridColumns.Active, nAvailable) = (IsNothing(objPlayerRoundLast) = False AndAlso objPlayerRoundLast.Status = TPPStatus.Active)

                        arValues(CType(GARMEREXGridColumns.HandicapIndexSort, Integer), nAvailable) = dIndex
                        arValues(CType(GARMEREXGridColumns.HandicapHoles, Integer), nAvailable) = 18
                        arValues(CType(GARMEREXGridColumns.HandicapIndex, Integer), nAvailable) = strIndex

                        ' The array is grown right after each row, so it always has one spare
                        ' trailing slot, trimmed after the loop.
                        nAvailable += 1
                        ReDim Preserve arValues(nCols, nAvailable)
                    End If
                Else

                    ' Selected rows show the current tournament's copy for name, entry, age, club,
                    ' sort sequences and handicap index, but take IDs, numbers, gender and state
                    ' from the master player and Active from the source's last round.
                    m_objPlayerDuplicate = objPlayerDuplicate

                    arValuesAvailable(0, nSelected) = m_objPlayerMaster.PlayerID
                    arValuesAvailable(1, nSelected) = m_objPlayerDuplicate.NameFull

                    If m_objPlayerMaster.GARMEREXNumber > 0 Then
                        arValuesAvailable(2, nSelected) = m_objPlayerMaster.GARMEREXNumber
                    Else
                        arValuesAvailable(2, nSelected) = Nothing
                    End If
                    If m_objPlayerMaster.LocalNumber > 0 Then
                        arValuesAvailable(3, nSelected) = m_objPlayerMaster.LocalNumber
                    Else
                        arValuesAvailable(3, nSelected) = Nothing
                    End If

                    arValuesAvailable(GARMEREXGridColumns.EntryNumber, nSelected) = m_objPlayerDuplicate.EntryNumber

                    If m_objPlayerDuplicate.Age > 0 Then
                        arValuesAvailable(GARMEREXGridColumns.Age, nSelected) = m_objPlayerDuplicate.Age
                    Else
                        arValuesAvailable(GARMEREXGridColumns.Age, nSelected) = Nothing
                    End If

                    ' Minus the current tournament's TournamentPlayerID, so Save removes this
                    ' player if the row is moved to Available.
                    arValuesAvailable(GARMEREXGridColumns.TPPID, nSelected) = -m_objPlayerDuplicate.TournamentPlayerID

                    arValuesAvailable(GARMEREXGridColumns.Club, nSelected) = m_objPlayerDuplicate.ClubName
                    If IsNothing(m_objPlayerMaster.Address) = False Then
                        arValuesAvailable(GARMEREXGridColumns.State, nSelected) = m_objPlayerMaster.Address.State
                    End If

                    arValuesAvailable(GARMEREXGridColumns.Club, nSelected) = m_objPlayerDuplicate.ClubName
                    arValuesAvailable(GARMEREXGridColumns.SortSequence1, nSelected) = m_objPlayerDuplicate.SortSequence(1)
                    arValuesAvailable(GARMEREXGridColumns.SortSequence2, nSelected) = m_objPlayerDuplicate.SortSequence(2)
                    arValuesAvailable(GARMEREXGridColumns.SortSequence3, nSelected) = m_objPlayerDuplicate.SortSequence(3)
                    arValuesAvailable(GARMEREXGridColumns.SortSequence4, nSelected) = m_objPlayerDuplicate.SortSequence(4)
                    arValuesAvailable(GARMEREXGridColumns.SortSequenceAlpha1, nSelected) = m_objPlayerDuplicate.SortSequenceAlpha(1)
                    arValuesAvailable(GARMEREXGridColumns.SortSequenceAlpha2, nSelected) = m_objPlayerDuplicate.SortSequenceAlpha(2)

                    arValuesAvailable(GARMEREXGridColumns.Gender, nSelected) = m_objPlayerMaster.Gender.ToString

                    ' dAgeNew holds the current-tournament player's handicap index, not an age.
                    dAgeNew = m_objPlayerDuplicate.HandicapIndex
                    Dim strIndex As String = HandicapIndexFormat(dAgeNew, Nothing)

                    arValuesAvailable(GARMEREXGridColumns.Active, nSelected) = (IsNothing(objPlayerRoundLast) = False AndAlso objPlayerRoundLast.Status = TPPStatus.Active)

                    arValuesAvailable(CType(GARMEREXGridColumns.HandicapIndexSort, Integer), nSelected) = dAgeNew
                    arValuesAvailable(CType(GARMEREXGridColumns.HandicapHoles, Integer), nSelected) = 18
                    arValuesAvailable(CType(GARMEREXGridColumns.HandicapIndex, Integer), nSelected) = strIndex

                    nSelected += 1
                    ReDim Preserve arValuesAvailable(nCols, nSelected)

                    m_objPlayerDuplicate = Nothing

                End If

            Next

            ' Drops the spare slot: with 3 rows the bounds are (nCols, 3) and become (nCols, 2).
            ' With no rows only the empty slot exists, so nothing is added.
            If nAvailable > 0 Then
                ReDim Preserve arValues(nCols, nAvailable - 1)
                .Available.Add(arValues, False)
            End If

            If nSelected > 0 Then
                ReDim Preserve arValuesAvailable(nCols, nSelected - 1)
                .Selected.Add(arValuesAvailable, False)
            End If

            SetCounts()

            .AutoResize = True
            .Redraw = True

        End With

    End Sub
    ''' <summary>
    ''' Applies the grid to the current tournament in two passes, Selected then Available, using the
    ''' TPPID sign to find rows moved since loading or the last save. It returns True on completion;
    ''' failures surface as exceptions, since there is no Catch.
    ''' </summary>
    Private Function Save() As Boolean

        Dim objTournamentPlayer As CTournamentPlayer
        Dim objPlayerTournament As CTournamentPlayer
        Dim objPlayerMaster As CPlayer
        Dim objTPR As CTournamentPlayerRound
        Dim nRow As Integer
        Dim nRowTotal As Integer
        Dim nTPPID As Integer
        Dim nRowTotalSelected As Integer
        Dim nEntryNumber As Integer
        Dim nActive As TPPPro
        Dim nSortSequence(3) As Integer
        Dim sSortSequence(1) As String
        Dim nIndex As Integer
        Dim objItems As GARMEREX.Infrastructure.Controls.Grid.SelectionItems
        Dim dIndex As Decimal
        Dim dTotalDiff As Decimal
        Dim bCourseHandicapOverride As Boolean
        Dim nRoundSel As Integer
        Dim nItemCount As Integer
        Dim nIndexRow As Integer
        Dim objRequestDefault As TPPCaddieRequest
        Dim objCaddieRequest As TPPCaddieRequest
        Dim sCaption As String

        Try

            ' The buttons stay disabled until the Finally block, which runs whether Save returns
            ' or throws.
            pnlButtons.Enabled = False
            objRequestDefault = CTPPPreferences.CaddieRequestDefault
            sCaption = "Saving..."

            SetWaitCursor(True)
            SetProgressBar(sCaption, 0)

            nItemCount = gsPlayer.Selected.Count
            nRowTotal = (gsPlayer.Available.Count + gsPlayer.Selected.Count)

            With gsPlayer

                objItems = .Selected

                For nIndexRow = 0 To nItemCount - 1

                    nTPPID = Integer.Parse(objItems(nIndexRow, GARMEREXGridColumns.TPPID).ToString)

                    ' Negative rows are already in the current tournament and are skipped;
                    ' positive rows were moved from Available and must be added.
                    If nTPPID > 0 Then

                        objPlayerTournament = m_objPlayersTournament.Find(nTPPID, TPPTournamentPlayerFind.ID)
                        objPlayerMaster = objPlayerTournament.Player
                        objCaddieRequest = objPlayerTournament.CaddieRequest


                        ' A preference default of -1 keeps the source player's caddie request; any
                        ' other value replaces it for each copied player.
                        If objRequestDefault <> -1 Then
                            objCaddieRequest = objRequestDefault
                        End If
                        nEntryNumber = 0
                        ' Each check box decides whether source values are carried over;
                        ' unchecked, the entry number and Pro value become 0 and sort sequences 0
                        ' or Nothing.
                        If chkEntry.Checked Then
                            nEntryNumber = objPlayerTournament.EntryNumber
                        End If
                        nActive = 0
                        If chkPro.Checked Then
                            nActive = objPlayerTournament.Pro
                        End If
                        ' SortSequence and SortSequenceAlpha are read with 1-based positions into
                        ' these 0-based arrays.
                        For nIndex = 0 To 3
                            If chkSS.Checked Then
                                nSortSequence(nIndex) = objPlayerTournament.SortSequence(nIndex + 1)
                            Else
                                nSortSequence(nIndex) = 0
                            End If
                        Next

                        For nIndex = 0 To 1
                            If chkSS.Checked Then
                                sSortSequence(nIndex) = objPlayerTournament.SortSequenceAlpha(nIndex + 1)
                            Else
                                sSortSequence(nIndex) = Nothing
                            End If
                        Next

                        ' nTPPID is a source TournamentPlayerID here, the same key PopulateGrid
                        ' used for m_objHashTPR.
                        objTPR = m_objHashTPR(nTPPID)

                        ' Defaults for a player without a last-round record, mirroring the 999
                        ' shown in the grid.
                        dIndex = New Decimal(999.0)
                        dTotalDiff = New Decimal(9999.0)
                        nRoundSel = 0
                        bCourseHandicapOverride = False
                        If IsNothing(objTPR) = False Then
                            dIndex = objTPR.HandicapIndex
                            dTotalDiff = objTPR.TotalDifferential
                            nRoundSel = objTPR.CourseHandicapOverrideValue
                            bCourseHandicapOverride = objTPR.CourseHandicapOverride
                        End If

                        ' The new player is created with fixed handicap values, which
                        ' UpdateHandicapIndex then replaces with the source's last-round values.
                        objTournamentPlayer = m_objPlayers.Add(objPlayerMaster, objPlayerTournament.Prefix, objPlayerTournament.FirstName _
                        , objPlayerTournament.MiddleName, objPlayerTournament.LastName, objPlayerTournament.Suffix, nEntryNumber, New Decimal(999.0), New Decimal(999.0) _
                        , New Decimal(9999.0), New Decimal(9999.0), New Decimal(999.0), False, False _
                        , objPlayerTournament.Age, nActive, objCaddieRequest, objPlayerTournament.ClubName _
                        , objPlayerTournament.Hometown, objPlayerTournament.School _
                        , nSortSequence(0), nSortSequence(1), nSortSequence(2), nSortSequence(3) _
                        , sSortSequence(0), sSortSequence(1))

                        objTournamentPlayer.UpdateHandicapIndex(dIndex, dTotalDiff, bCourseHandicapOverride, nRoundSel, Nothing, True)
                        ' The row now carries the negative of the new ID, so a second Save skips
                        ' it and moving it back to Available removes the new player.
                        objItems(nIndexRow, GARMEREXGridColumns.TPPID) = -objTournamentPlayer.TournamentPlayerID

                    End If

                    ' This pass fills 0 to 90: with 4 rows the first gives 1 / 4 * 90 = 22.5,
                    ' which Convert.ToInt32 rounds to even as 22, and the last gives 90.
                    SetProgressBar(sCaption, System.Convert.ToInt32(CType(nIndexRow + 1, Double) / CType(nItemCount, Double) * 90))

                Next

                SetProgressBar(sCaption, 90)

                objItems = .Available

                nItemCount = objItems.Count

                For nRow = 0 To nItemCount - 1

                    nTPPID = Integer.Parse(objItems(nRow, GARMEREXGridColumns.TPPID).ToString)

                    ' A negative ID in Available is a current-tournament player the user moved
                    ' out.
                    If nTPPID < 0 Then
                        m_objPlayers.Remove(-nTPPID, TPPTournamentPlayerFind.ID)
                        nRowTotalSelected = Integer.Parse(objItems(nRow, GARMEREXGridColumns.PlayerID).ToString)
                        ' The row is given back the source TournamentPlayerID, found by its
                        ' PlayerID, so moving it to Selected again re-adds it; if none is found it
                        ' gets 0, which neither pass acts on.
                        objPlayerTournament = m_objPlayersTournament.Find(nRowTotalSelected, TPPTournamentPlayerFind.PlayerID)
                        If IsNothing(objPlayerTournament) = False Then
                            objItems.Item(nRow, GARMEREXGridColumns.TPPID) = objPlayerTournament.TournamentPlayerID
                        Else
                            objItems.Item(nRow, GARMEREXGridColumns.TPPID) = 0
                        End If
                    End If

                    ' This pass fills 90 to 100; "/" divides as Double, so with 3 rows the first
                    ' gives 90 + ToInt32(3.33) = 93 and the last 100.
                    SetProgressBar(sCaption, 90 + System.Convert.ToInt32((nRow + 1) * 10 / nItemCount))

                Next

            End With

            ' Cleared so the following close or tournament switch does not prompt again.
            m_bChanges = False

            SetupDefaultsSave(Me)

            Return True

        Finally

            SetProgressBar(Nothing, 0)

            g_frmMain.SetupTournamentDisplay()

            SetWaitCursor(False)
            pnlButtons.Enabled = True

        End Try

    End Function

    ''' <summary>
    ''' Shows how many rows each list holds; called after filling and after each grid change.
    ''' </summary>
    Private Sub SetCounts()

        lblAvailableCount.Text = gsPlayer.Available.Count.ToString
        lblSelectedCount.Text = gsPlayer.Selected.Count.ToString

    End Sub
    ''' <summary>
    ''' Returns True when the caller may go on: no pending changes, still loading, the user declined
    ''' saving, or Save completed. It returns False only when the user picks Cancel.
    ''' </summary>
    Private Function PromptChanges() As Boolean

        Dim nReply As DialogResult

        If m_bChanges AndAlso m_bLoading = False Then

            nReply = MessageBox.Show("Would you like to save your changes?", "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            Select Case nReply
                Case DialogResult.Yes
                    Return Save()
                Case DialogResult.No
                    m_bChanges = False
                    Return True
                Case DialogResult.Cancel
                    Return False
            End Select

        Else

            Return True

        End If

    End Function

    ''' <summary>
    ''' Shows Name plus the single column chosen in cboShow, then sorts the grid by that column.
    ''' </summary>
    Private Sub cboShow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboShow.SelectedIndexChanged

        Dim nVis As GARMEREXGridColumns
        Dim nCols As Integer
        Dim i As Integer
        Dim nCurrCol As GARMEREXGridColumns

        If cboShow.SelectedIndex = -1 Then
            nVis = GARMEREXGridColumns.GARMEREXNumber
        Else
            ' The combo value is an enum member name, as SetupForm sets it with
            ' GARMEREXNumber.ToString.
            nVis = [Enum].Parse(GetType(GARMEREXGridColumns), cboShow.Value)
        End If

        With gsPlayer
            nCols = .Columns.Count - 1
            For i = 0 To nCols
                ' Relies on SetupGrid having added the columns in enum order.
                nCurrCol = CType(i, GARMEREXGridColumns)
                Select Case nCurrCol
                    ' PlayerID and Name are matched before nVis and left as they are: PlayerID
                    ' stays hidden and Name stays visible.
                    Case GARMEREXGridColumns.PlayerID
                        Continue For
                    Case GARMEREXGridColumns.Name
                        Continue For
                    Case nVis
                        .Columns.Visible(i) = True
                    ' Every other column is hidden, so the helper columns remain hidden too.
                    Case Else
                        .Columns.Visible(i) = False
                End Select
            Next
        End With

        SortGrid(nVis)


    End Sub
    Private Sub gsPlayer_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles gsPlayer.Change
        SetCounts()
        ' Any move between the lists counts as an unsaved change.
        m_bChanges = True
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Closes only after Save returns True; Save clears m_bChanges, so the Closing handler does
        ' not prompt again.
        If Save() Then Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Closing raises the Closing event, where pending changes are offered for saving.
        Me.Close()
    End Sub
    Private Sub frmTPlayerFromMaster_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed

        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)

    End Sub

    ''' <summary>
    ''' Switches the source tournament, first offering to save moves made for the previous one.
    ''' </summary>
    Private Sub cboTournament_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTournament.SelectedIndexChanged

        Dim nTournamentID As Integer

        If cboTournament.SelectedIndex >= 0 Then

            nTournamentID = Convert.ToInt32(cboTournament.Value)

            ' Re-picking the current source does nothing, which also stops the revert below from
            ' prompting again.
            If m_objTournament Is Nothing OrElse m_objTournament.TournamentID <> nTournamentID Then

                ' Save runs before m_objTournament changes, because it relies on
                ' m_objPlayersTournament and m_objHashTPR still belonging to the previous source.
                If PromptChanges() Then
                    m_objTournament = m_objTournaments.Find(nTournamentID)
                    ' During SetupForm the grid is filled explicitly once setup is complete.
                    If m_bLoading = False Then
                        PopulateGrid()
                    End If
                Else
                    If Not m_objTournament Is Nothing Then
                        ' On Cancel the combo goes back to the previous source; the event this
                        ' raises finds matching IDs and stops.
                        cboTournament.Value = m_objTournament.TournamentID.ToString
                    End If
                End If

            End If

        End If

    End Sub

    Private Sub frmTPlayerCopy_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing stops when PromptChanges returns False.
        e.Cancel = Not PromptChanges()
    End Sub

    ''' <summary>
    ''' Replaces the grid's own sort for the handicap index column only; all other columns sort as
    ''' the grid does by default.
    ''' </summary>
    Private Sub gsPlayer_BeforeSort(ByVal sender As Object, ByVal e As GARMEREXSelectionSortArgs) Handles gsPlayer.BeforeSort

        Dim nCol As GARMEREXGridColumns

        nCol = CType(e.Col, GARMEREXGridColumns)

        If e.Col = GARMEREXGridColumns.HandicapIndex Then

            ' Clicking that column after another gives ascending; clicking it again gives
            ' descending, then ascending, and so on.
            If nCol <> m_nColLastSort Then
                m_bSortAscending = True
            Else
                m_bSortAscending = Not m_bSortAscending
            End If

            ' The grid's own sort would compare the formatted text column, so it is cancelled and
            ' the sort on the hidden columns is applied instead.
            e.Cancel = True

            gsPlayer.Columns.Sort(New CGHINSelectionHandicapIndexSort(m_bSortAscending, CType(GARMEREXGridColumns.HandicapIndexSort, Integer), CType(GARMEREXGridColumns.HandicapHoles, Integer)))
            gsPlayer.Columns.ShowSort(m_bSortAscending, CType(GARMEREXGridColumns.HandicapIndex, Integer))

        End If

        ' Every clicked column is recorded, so clicking elsewhere and then back on the handicap
        ' index restarts ascending.
        m_nColLastSort = nCol

    End Sub

End Class
