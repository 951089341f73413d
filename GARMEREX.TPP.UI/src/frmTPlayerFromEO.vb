''' <summary>
''' A form that lists the players of the CALSAVIA interface in an Available pane and the current
''' tournament players in a Selected pane of the gsPlayer selection grid. Moving rows between the
''' panes saves at once. SetupForm builds the grid and combos, indexes the unfiltered master array
''' by GARMEREX number, then LoadPlayers fetches the array for the chosen club and service filter,
''' and PopulateGrid fills both panes from it. Each grid change starts a one-shot timer whose Tick
''' runs Save, which removes players moved back to Available and adds new players from Selected. The
''' hidden ArrayIndex, ArrayIndexMaster and TPPID columns tie grid rows back to array rows and
''' tournament players.
''' </summary>
Public Class frmTPlayerFromEO
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Private Class CTournamentPlayersSortEntry
        Implements IComparer

        ''' <summary>
        ''' Orders tournament players by entry number, then full name, then GARMEREX number, then
        ''' tournament player ID. A Nothing first argument sorts before the other one and a Nothing
        ''' second argument sorts after it.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim Player1 As BusinessLayer.CTournamentPlayer = x
            Dim Player2 As BusinessLayer.CTournamentPlayer = y
            Dim intRC As Integer

            If Player1 Is Nothing Then
                Return -1
            ElseIf Player2 Is Nothing Then
                Return 1
            End If

            intRC = Player1.EntryNumber.CompareTo(Player2.EntryNumber)
            If intRC = 0 Then intRC = Player1.NameFull().CompareTo(Player2.NameFull())
            If intRC = 0 Then intRC = Player1.Player.GARMEREXNumber.CompareTo(Player2.Player.GARMEREXNumber)
            If intRC = 0 Then intRC = Player1.TournamentPlayerID.CompareTo(Player2.TournamentPlayerID)

            Return intRC
        End Function
    End Class

    ''' <summary>
    ''' Current filtered player array. Columns are in the first dimension and rows in the second.
    ''' The code reads column 0 as an ID, 1 as the GARMEREX number, 2 as the local number, 3 as the
    ''' name, 8 as the gender, 9 as the hole count, 10 as the handicap index, 12 as an index suffix
    ''' and 19 as the birthdate.
    ''' </summary>
    Private m_objEOArray(,) As Object
    ''' <summary>
    ''' Unfiltered array from the same interface, used only to find a number's master row through
    ''' m_objHashMasterID.
    ''' </summary>
    Private m_objEOArrayMaster(,) As Object
    Private m_bSortAscending As Boolean
    ''' <summary>
    ''' Last sorted column, so that a second header click on the handicap index column reverses the
    ''' direction.
    ''' </summary>
    Private m_nColLastSort As GARMEREXGridColumns
    Private m_objPlayers As BusinessLayer.CTournamentPlayers
    Private m_objMasterPlayers As BusinessLayer.CPlayers
    Private m_b2004 As Boolean
    Private m_objEO As Infrastructure.CALSAVIAInterface.CTPPGHPInterface
    ''' <summary>
    ''' Maps a GARMEREX number to its tournament player so that PopulateGrid can leave players who
    ''' are already entered out of Available.
    ''' </summary>
    Private m_objFind As Hashtable
    ''' <summary>
    ''' While True, grid changes only refresh the counts and do not start an automatic save.
    ''' </summary>
    Private m_bNoSave As Boolean
    ''' <summary>
    ''' Set while the filter combo is being filled, so its SelectedIndexChanged does not reload the
    ''' players early.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Filter values used by the last load. LoadPlayers compares against them to skip refetching
    ''' the same array.
    ''' </summary>
    Private m_nClubIDLast As Integer
    Private m_nServiceIDLast As Integer
    ''' <summary>
    ''' GARMEREX number to row index in m_objEOArrayMaster.
    ''' </summary>
    Private m_objHashMasterID As New Hashtable
    ''' <summary>
    ''' True until the first sort has been done. The first fill of the grid sorts by name and later
    ''' fills reapply the column chosen in cboShow.
    ''' </summary>
    Private m_bFirst As Boolean = True
    Private mc_nCols As Integer = 11
    ''' <summary>
    ''' Grid column indices. SetupGrid adds the columns in this order. ArrayIndex is a row in
    ''' m_objEOArray or -1, ArrayIndexMaster is a row in the master array or -1, and TPPID is 0
    ''' while the row is not a tournament player.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        PlayerID = 0
        Name = 1
        GARMEREXNumber = 2
        LocalNumber = 3
        HandicapIndex = 4
        EntryNumber = 5
        Age = 6
        HandicapIndexRaw = 7
        HandicapHoles = 8
        TPPID = 9
        ArrayIndex = 10
        ArrayIndexMaster = 11
    End Enum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm()
    End Sub

    ''' <summary>
    ''' False when the interface was never created or was disposed because it failed to load.
    ''' Callers can check this after construction.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        If m_objEO Is Nothing Then Return False
        Return m_objEO.LoadedOK
    End Function

    ''' <summary>
    ''' The order matters. The grid columns exist before the combos are filled, and both player
    ''' collections are assigned before LoadPlayers, because PopulateGrid reads m_objPlayers.
    ''' </summary>
    Public Sub SetupForm()
        modGenericFunctions.SetWaitCursor(True)

        m_objEO = New Infrastructure.CALSAVIAInterface.CTPPGHPInterface(True, True, True)

        SetupGrid()
        PopulateCombo()

        m_objPlayers = g_objTournament.Players()
        m_objMasterPlayers = g_objTPP.Players()
        If LoadedOK() Then
            ' The club and service filter is shown only for the CALSAVIA2004 type, which is the
            ' only type PopulateFilterCombo lists services for.
            Dim bShowFilter As Boolean = m_objEO.CALSAVIAVersion = Infrastructure.CALSAVIAInterface.CTPPGHPInterface.CALSAVIAType.CALSAVIA2004
            cboFilter.Visible = bShowFilter
            lblFilter.Visible = bShowFilter
            PopulateFilterCombo()
            SetupMasterIDList()

            ' -1 never matches a parsed filter value, so the LoadPlayers call below is not
            ' skipped. m_bFirst is reset in case the cboShow handler, which clears it, already ran
            ' while PopulateCombo set its index.
            m_nClubIDLast = -1
            m_bFirst = True
            LoadPlayers()

            ' The matching call in the Closed handler turns these menu flags back on.
            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
        Else
            ' On a failed load the interface is released at once, and LoadedOK then returns False.
            If Not m_objEO Is Nothing Then m_objEO.Dispose()
            m_objEO = Nothing
        End If

        modGenericFunctions.SetWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Returns the row of the number in the master array, or -1 when the master array does not hold
    ''' it.
    ''' </summary>
    Private Function GetMasterIDIndex(nGARMEREXNumber As Integer) As Integer
        If m_objHashMasterID.Contains(nGARMEREXNumber) Then
            Return Convert.ToInt32(m_objHashMasterID.Item(nGARMEREXNumber))
        End If
        Return -1
    End Function

    Private Sub SetupMasterIDList()
        Dim intMasterCount As Integer
        Dim intMasterIndex As Integer
        Dim nGARMEREXNumber As Integer

        ' Nothing for club and service asks for the unfiltered list, which is indexed once per
        ' form.
        m_objEOArrayMaster = m_objEO.PlayerArray(Nothing, Nothing, Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOGender.Unknown)

        ' Rows are in the second dimension, and column 1 holds the GARMEREX number. Hashtable.Add
        ' throws if the same number appears twice.
        intMasterCount = m_objEOArrayMaster.GetUpperBound(1)
        For intMasterIndex = 0 To intMasterCount
            nGARMEREXNumber = Convert.ToInt32(m_objEOArrayMaster(1, intMasterIndex))
            m_objHashMasterID.Add(nGARMEREXNumber, intMasterIndex)
        Next
    End Sub

    ''' <summary>
    ''' Packs a filter entry into its combo value. For example, club 12 with service 5 gives "12:5".
    ''' An entry for a whole club uses service 0.
    ''' </summary>
    Private Function FilterComboBuildKey(nClubID As Integer, nServiceID As Integer) As String
        Return String.Format("{0}:{1}", nClubID, nServiceID)
    End Function

    ''' <summary>
    ''' Reverses FilterComboBuildKey. The "&lt;All&gt;" entry has an empty value and yields club 0
    ''' and service 0. The value "12:5" yields 12 and 5.
    ''' </summary>
    Private Sub FilterComboGetValues(szKey As String, ByRef nClubID As Integer, ByRef nServiceID As Integer)
        Dim aryTemp() As String

        If GARMEREX.Infrastructure.Utilities.General.StringEmpty(szKey) Then
            nClubID = 0
            nServiceID = 0
            Return
        End If

        aryTemp = szKey.Split(":"c)
        nClubID = Convert.ToInt32(aryTemp(0))
        nServiceID = Convert.ToInt32(aryTemp(1))
    End Sub

    Private Sub LoadPlayers()
        Dim nClubID As Integer
        Dim nServiceID As Integer

        FilterComboGetValues(cboFilter.Value, nClubID, nServiceID)
        ' Choosing the same club and service again does nothing, so the grid and any unsaved pane
        ' order stay as they are.
        If nClubID = m_nClubIDLast AndAlso m_nServiceIDLast = nServiceID Then Return
        m_nClubIDLast = nClubID
        m_nServiceIDLast = nServiceID

        m_objEOArray = m_objEO.PlayerArray(nClubID, nServiceID, Infrastructure.CALSAVIAInterface.CTPPGHPInterface.EOGender.Unknown)
        ' When no array comes back the grid keeps its old rows, but the last filter values are
        ' already updated, so the same choice will not retry the fetch.
        If m_objEOArray Is Nothing Then Return

        PopulateGrid()
    End Sub

    ''' <summary>
    ''' Fills cboFilter with "&lt;All&gt;" first. For CALSAVIA2004 it adds one entry per club,
    ''' followed by that club's services.
    ''' </summary>
    Private Sub PopulateFilterCombo()
        Dim nClubLast As Integer = 0
        Dim objService As Infrastructure.CALSAVIAInterface.ServiceInformation
        Dim aryService() As Infrastructure.CALSAVIAInterface.ServiceInformation

        m_bLoading = True

        With cboFilter
            .AddItem("<All>", String.Empty)

            If m_objEO.CALSAVIAVersion = Infrastructure.CALSAVIAInterface.CTPPGHPInterface.CALSAVIAType.CALSAVIA2004 Then
                aryService = m_objEO.ClubServiceListing(0)
                For Each objService In aryService
                    ' Assumes the listing is grouped by club. A club header is written each time
                    ' ClubID differs from the previous service. For example, services of clubs 3,
                    ' 3 and 4 give a club 3 header, two service lines, a club 4 header and one
                    ' service line.
                    If nClubLast <> objService.ClubID Then
                        nClubLast = objService.ClubID
                        .AddItem(String.Format("{0}: {1}", objService.ClubNumber, objService.ClubName), FilterComboBuildKey(objService.ClubID, 0))
                    End If

                    ' Service labels read as club number, a dash and service number, then the
                    ' service name.
                    .AddItem(String.Format("{1}-{2}: {0}", objService.ServiceName, objService.ClubNumber, objService.ServiceNumber), FilterComboBuildKey(objService.ClubID, objService.ServiceID))
                Next
            End If

            ' Runs under m_bLoading, so the change handler skips LoadPlayers. SetupForm loads the
            ' players itself afterwards.
            .SelectedIndex = 0
        End With

        m_bLoading = False
    End Sub

    ''' <summary>
    ''' Each entry's value is an enum member name, which cboShow_SelectedIndexChanged turns back
    ''' into a column with Enum.Parse.
    ''' </summary>
    Private Sub PopulateCombo()
        With cboShow
            .AddItem("GARMEREX Number", GARMEREXGridColumns.GARMEREXNumber.ToString)
            .AddItem("Local Number", GARMEREXGridColumns.LocalNumber.ToString)
            .AddItem("Handicap Index", GARMEREXGridColumns.HandicapIndex.ToString)
            .AddItem("Entry Number", GARMEREXGridColumns.EntryNumber.ToString)
            .AddItem("Age", GARMEREXGridColumns.Age.ToString)
            .SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' The order of the columns added here must match GARMEREXGridColumns.
    ''' </summary>
    Private Sub SetupGrid()
        ' Adds twelve columns, one per GARMEREXGridColumns member, in enum order. Only Player and
        ' the column picked in cboShow are shown. The ID, raw index, holes flag, TPPID and both
        ' array index columns stay hidden.
        Dim objColumn As GARMEREX.Infrastructure.Controls.Grid.SelectionColumn

        With gsPlayer
            objColumn = .Columns.Add(GetType(Integer))
            objColumn.Visible = False

            objColumn = .Columns.Add(GetType(String), "Player")
            objColumn.Width = 220

            objColumn = .Columns.Add(GetType(Integer), "GARMEREX No.")
            objColumn.Width = 60

            objColumn = .Columns.Add(GetType(Integer), "Local No.")
            objColumn.Width = 60

            objColumn = .Columns.Add(GetType(String), "H.I.")
            objColumn.TextAlign = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionTextAlign.Center
            objColumn.Width = 60

            objColumn = .Columns.Add(GetType(Integer), "Entry No.")
            objColumn.Width = 60

            objColumn = .Columns.Add(GetType(Integer), "Age")
            objColumn.Width = 60

            objColumn = .Columns.Add()
            objColumn.DataType = GetType(Single)
            objColumn.Visible = False

            objColumn = .Columns.Add(GetType(Boolean))
            objColumn.Visible = False

            objColumn = .Columns.Add(GetType(Integer))
            objColumn.Visible = False

            objColumn = .Columns.Add(GetType(Integer))
            objColumn.Visible = False

            objColumn = .Columns.Add(GetType(Integer))
            objColumn.Visible = False
        End With
    End Sub

    ''' <summary>
    ''' Paints yellow each Selected row whose GARMEREX number is missing from the master array.
    ''' Other rows are not recoloured here.
    ''' </summary>
    Private Sub MarkSelectedRows()
        Dim objItem As GARMEREX.Infrastructure.Controls.Grid.SelectionItem
        Dim nArray As Integer

        gsPlayer.Redraw = False
        For Each objItem In gsPlayer.Selected
            nArray = Convert.ToInt32(objItem.Item(GARMEREXGridColumns.ArrayIndexMaster))
            If nArray = -1 Then
                objItem.BackColor = Color.Yellow
            End If
        Next
        gsPlayer.Redraw = True
    End Sub

    'Populate grid
    Private Sub PopulateGrid()
        Dim bGender As Boolean
        Dim nArrayAvailable(,) As Object
        Dim nArraySelected(,) As Object
        Dim nAge As Integer
        Dim nGARMEREXNo As Integer
        Dim dtBirthdate As Date
        Dim eGender As GARMEREX.TPP.Infrastructure.TPPGender
        Dim eGenderTPP As GARMEREX.TPP.Infrastructure.TPPGender
        Dim dHI As Decimal
        Dim nIndexOffset As Integer
        Dim nIndexMaxOffset As Integer
        Dim nEO As Integer
        Dim nTemp As Integer
        Dim nCountColsM1 As Integer
        Dim nAvailableRow As Integer
        Dim objPlayer As BusinessLayer.CTournamentPlayer
        Dim szHID As String
        Dim objHashFind As Hashtable
        Dim aryColumn() As Object
        Dim nSelectedRowIndex As Integer
        Dim nArrayMaster As Integer
        Dim nColRowIndex As Integer

        With gsPlayer
            .Redraw = False
            .Available.Clear()
            .Selected.Clear()

            nCountColsM1 = .Columns.Count - 1
            ' Each array starts with one empty row. A spare row is kept at the end and trimmed
            ' before the arrays go into the grid.
            ReDim nArrayAvailable(nCountColsM1, 0)
            ReDim nArraySelected(nCountColsM1, 0)

            nIndexMaxOffset = m_objEOArray.GetUpperBound(1)

            eGenderTPP = g_objTournament.Gender
            ' For a Male tournament every gender is listed. Otherwise only players whose gender
            ' matches the tournament are listed.
            bGender = eGenderTPP = Infrastructure.TPPGender.Male

            ' The lookup is rebuilt on each load from the tournament players. Only positive numbers
            ' are indexed, so players without a number are never matched here.
            m_objFind = Nothing
            If m_objFind Is Nothing Then
                m_objFind = New Hashtable

                For Each objPlayer In m_objPlayers
                    nGARMEREXNo = objPlayer.Player.GARMEREXNumber
                    If nGARMEREXNo > 0 Then m_objFind.Add(nGARMEREXNo, objPlayer)
                Next
            End If

            objHashFind = New Hashtable
            For nIndexOffset = 0 To nIndexMaxOffset
                'Get/check GARMEREX number
                nEO = Convert.ToInt32(m_objEOArray(1, nIndexOffset).ToString)
                ' Maps a GARMEREX number to its row in the current filtered array. Add throws on a
                ' duplicate number.
                objHashFind.Add(nEO, nIndexOffset)

                eGender = modTPPFunctions.ConvertGender(m_objEOArray(8, nIndexOffset).ToString)
                ' Players already entered in the tournament are skipped here, because the loop
                ' below puts them in Selected.
                If bGender OrElse eGender = eGenderTPP Then
                    objPlayer = CType(m_objFind.Item(nEO), BusinessLayer.CTournamentPlayer)
                    If Not (objPlayer Is Nothing) Then
                        Continue For
                    End If

                    'Fill in info for the item
                    dtBirthdate = CType(m_objEOArray(19, nIndexOffset), DateTime)
                    ' Birthdates on or before the end of 1899 give age 0 instead of a calculated
                    ' age.
                    If dtBirthdate <= #12/31/1899# Then
                        nAge = 0
                    Else
                        nAge = GARMEREX.Infrastructure.Utilities.General.CalculateAge(dtBirthdate)
                    End If
                    ' A null handicap index becomes 999 before it is formatted. Column 12, when
                    ' not null, is appended to the formatted text.
                    dHI = CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(m_objEOArray(10, nIndexOffset), 999D), Decimal)
                    szHID = modGenericFunctions.HandicapIndexFormat(dHI)
                    If Not IsDBNull(m_objEOArray(12, nIndexOffset)) Then
                        szHID = szHID & CType(m_objEOArray(12, nIndexOffset), String)
                    End If

                    nArrayAvailable(GARMEREXGridColumns.PlayerID, nAvailableRow) = m_objEOArray(0, nIndexOffset)
                    nArrayAvailable(GARMEREXGridColumns.Name, nAvailableRow) = m_objEOArray(3, nIndexOffset)
                    nGARMEREXNo = Convert.ToInt32(m_objEOArray(1, nIndexOffset))
                    nArrayAvailable(GARMEREXGridColumns.GARMEREXNumber, nAvailableRow) = nGARMEREXNo
                    ' A DBNull local number leaves the cell unset. A zero number stores Nothing,
                    ' so the cell shows empty rather than 0.
                    If m_objEOArray(2, nIndexOffset) Is DBNull.Value Then
                        nTemp = 0
                    Else
                        nTemp = Convert.ToInt32(m_objEOArray(2, nIndexOffset).ToString)
                        If nTemp = 0 Then
                            nArrayAvailable(GARMEREXGridColumns.LocalNumber, nAvailableRow) = Nothing
                        Else
                            nArrayAvailable(GARMEREXGridColumns.LocalNumber, nAvailableRow) = nTemp
                        End If
                    End If
                    nArrayAvailable(GARMEREXGridColumns.HandicapIndex, nAvailableRow) = szHID
                    ' The entry number column takes the same column 0 value as PlayerID.
                    nArrayAvailable(GARMEREXGridColumns.EntryNumber, nAvailableRow) = m_objEOArray(0, nIndexOffset)
                    nArrayAvailable(GARMEREXGridColumns.Age, nAvailableRow) = nAge
                    nArrayAvailable(GARMEREXGridColumns.HandicapIndexRaw, nAvailableRow) = dHI
                    nArrayAvailable(GARMEREXGridColumns.ArrayIndex, nAvailableRow) = nIndexOffset
                    nArrayAvailable(GARMEREXGridColumns.ArrayIndexMaster, nAvailableRow) = GetMasterIDIndex(nGARMEREXNo)
                    ' TPPID 0 tells Save that this row is not yet a tournament player.
                    nArrayAvailable(GARMEREXGridColumns.TPPID, nAvailableRow) = 0
                    ' True when the hole count in column 9 is 9. The handicap index sort reads
                    ' this flag.
                    nArrayAvailable(GARMEREXGridColumns.HandicapHoles, nAvailableRow) = Convert.ToInt32(m_objEOArray(9, nIndexOffset).ToString) = 9

                    nAvailableRow += 1
                    ReDim Preserve nArrayAvailable(nCountColsM1, nAvailableRow)
                End If
            Next nIndexOffset

            ' Every tournament player is placed in Selected. Its ArrayIndex is its row in the
            ' current filtered array, or -1 when the filter leaves it out or it has no matching
            ' number.
            For Each objPlayer In m_objPlayers
                nGARMEREXNo = objPlayer.Player.GARMEREXNumber
                nArrayMaster = -1
                If objHashFind.Contains(nGARMEREXNo) Then
                    nArrayMaster = Convert.ToInt32(objHashFind(nGARMEREXNo))
                End If
                aryColumn = PopulateGridSelected(objPlayer, nArrayMaster)

                For nColRowIndex = 0 To aryColumn.Length - 1
                    nArraySelected(nColRowIndex, nSelectedRowIndex) = aryColumn(nColRowIndex)
                Next

                'Redim for next available
                nSelectedRowIndex += 1
                ReDim Preserve nArraySelected(nCountColsM1, nSelectedRowIndex)
            Next

            ' A pane with no rows gets nothing added. Otherwise the spare row is cut off first.
            ' For example, three available players leave the array with rows 0 to 3, and it is
            ' trimmed to rows 0 to 2.
            If nAvailableRow > 0 Then
                ReDim Preserve nArrayAvailable(nCountColsM1, nAvailableRow - 1)
                .Available.Add(nArrayAvailable, False)
            End If
            lblAvailableCount.Text = nAvailableRow.ToString

            If nSelectedRowIndex > 0 Then
                ReDim Preserve nArraySelected(nCountColsM1, nSelectedRowIndex - 1)
                .Selected.Add(nArraySelected, False)
                MarkSelectedRows()
            End If
            lblSelectedCount.Text = nSelectedRowIndex.ToString

            If m_bFirst Then
                .Columns.Sort(GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Ascending, GARMEREXGridColumns.Name)
            Else
                ' After the first load, the column chosen in cboShow is applied again, which shows
                ' that column and sorts by it.
                cboShow_SelectedIndexChanged(Me, Nothing)
            End If

            .AutoResize = True
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Builds one Selected row for a tournament player. nIndex is its row in m_objEOArray, or -1
    ''' when it has none, and then the ID column is 0.
    ''' </summary>
    Private Function PopulateGridSelected(objPlayer As BusinessLayer.CTournamentPlayer, nIndex As Integer) As Object()
        Dim aryArrayOut(gsPlayer.Columns.Count - 1) As Object
        Dim nGARMEREXNumber As Integer
        Dim nTemp As Integer

        With objPlayer
            nGARMEREXNumber = .Player.GARMEREXNumber
            Dim dHI As Decimal = .HandicapIndex
            Dim szHID As String = modGenericFunctions.HandicapIndexFormat(dHI)

            If nIndex = -1 Then
                aryArrayOut(0) = 0
            Else
                aryArrayOut(GARMEREXGridColumns.PlayerID) = m_objEOArray(0, nIndex)
            End If
            aryArrayOut(GARMEREXGridColumns.Name) = .NameFull
            ' Zero numbers are stored as Nothing so that the cells show empty.
            If nGARMEREXNumber = 0 Then
                aryArrayOut(GARMEREXGridColumns.GARMEREXNumber) = Nothing
            Else
                aryArrayOut(GARMEREXGridColumns.GARMEREXNumber) = nGARMEREXNumber
            End If
            nTemp = .Player.LocalNumber
            If nTemp = 0 Then
                aryArrayOut(GARMEREXGridColumns.LocalNumber) = Nothing
            Else
                aryArrayOut(GARMEREXGridColumns.LocalNumber) = nTemp
            End If
            aryArrayOut(GARMEREXGridColumns.HandicapIndex) = szHID
            aryArrayOut(GARMEREXGridColumns.HandicapIndexRaw) = dHI
            aryArrayOut(GARMEREXGridColumns.EntryNumber) = .EntryNumber
            aryArrayOut(GARMEREXGridColumns.Age) = .Age

            aryArrayOut(GARMEREXGridColumns.ArrayIndex) = nIndex
            aryArrayOut(GARMEREXGridColumns.TPPID) = .TournamentPlayerID
            ' Tournament rows always carry False for the nine-hole flag.
            aryArrayOut(GARMEREXGridColumns.HandicapHoles) = False
            ' -1 here makes MarkSelectedRows paint the row yellow.
            aryArrayOut(GARMEREXGridColumns.ArrayIndexMaster) = GetMasterIDIndex(nGARMEREXNumber)
        End With

        Return aryArrayOut
    End Function

    ''' <summary>
    ''' Removes from Available every row whose number is missing from the master array. The row
    ''' counter advances only when nothing is removed, because removing a row moves the next one
    ''' into the same position.
    ''' </summary>
    Private Sub RemoveNonMembersFromLeft()
        Dim nRow As Integer
        Dim nArrayIndex As Integer

        With gsPlayer.Available
            nRow = 0
            While nRow < .Count
                nArrayIndex = -1
                nArrayIndex = CType(.Item(nRow, GARMEREXGridColumns.ArrayIndexMaster), Integer)
                If nArrayIndex = -1 Then
                    .Remove(nRow)
                Else
                    nRow += 1
                End If
            End While
        End With
    End Sub

    ''' <summary>
    ''' Brings the tournament in line with the panes. It first removes tournament players now in
    ''' Available, then adds Selected rows that are not yet players. There is no Catch, so an
    ''' exception propagates after the Finally block restores the form, and True is returned only
    ''' when both loops finish.
    ''' </summary>
    Private Function Save() As Boolean
        Dim nRow As Integer
        Dim nArrayIndex As Integer
        Dim nTPPID As Integer
        Dim nTotalCount As Integer
        Dim nLastCount As Integer
        Dim nIndex As Integer
        Dim objPlayer As BusinessLayer.CTournamentPlayer
        Dim szClubname As String = Nothing
        Dim szProgressMessage As String

        Try
            pnlButtons.Enabled = False
            With gsPlayer
                nLastCount = .Available.Count
                szProgressMessage = "Saving..."
                SetWaitCursor(True)

                'delete all left over
                nTotalCount = .Available.Count + .Selected.Count
                SetProgressBar(szProgressMessage, 0)

                With .Available
                    For nRow = 0 To nLastCount - 1
                        nTPPID = CInt(.Item(nRow, GARMEREXGridColumns.TPPID).ToString)
                        ' A positive TPPID in Available means a tournament player was moved back.
                        ' Resetting it to 0 stops a later save from removing that player again.
                        If nTPPID > 0 Then
                            m_objPlayers.Remove(nTPPID, BusinessLayer.TPPTournamentPlayerFind.ID)
                            .Item(nRow, GARMEREXGridColumns.TPPID) = 0
                        End If

                        nIndex += 1
                        SetProgressBar(szProgressMessage, CType(((nIndex * 100) / nTotalCount), Integer))
                    Next
                End With

                'Add others
                nLastCount = .Selected.Count
                ' The club name is only fetched when there is at least one Selected row that may
                ' need it.
                If nLastCount > 0 Then
                    szClubname = m_objEO.ClubName
                End If
                With .Selected
                    For nRow = 0 To nLastCount - 1
                        nTPPID = CInt(.Item(nRow, GARMEREXGridColumns.TPPID).ToString)
                        ' Rows that already have a TPPID are tournament players and are left
                        ' alone. The others are added from their m_objEOArray row through
                        ' ArrayIndex.
                        If nTPPID = 0 Then
                            nArrayIndex = CInt(.Item(nRow, GARMEREXGridColumns.ArrayIndex).ToString)

                            objPlayer = AddPlayerFromEO(m_objEO, m_objMasterPlayers, m_objPlayers, nArrayIndex, szClubname, m_objEOArray)
                            ' Storing the new TPPID stops this row from being added again on the
                            ' next save; a member whose record could not be loaded stays unadded.
                            If Not objPlayer Is Nothing Then .Item(nRow, GARMEREXGridColumns.TPPID) = objPlayer.TournamentPlayerID
                        End If
                        nIndex += 1
                        SetProgressBar(szProgressMessage, CType(((nIndex * 100) / nTotalCount), Integer))
                    Next
                End With
            End With

            Return True
        Finally
            pnlButtons.Enabled = True
            SetProgressBar(Nothing, 0)
            g_frmMain.SetupTournamentDisplay()

            SetWaitCursor(False)
        End Try
    End Function

    Private Sub cboShow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboShow.SelectedIndexChanged
        ' Shows only the chosen data column beside Player. The loop skips PlayerID and Name, so
        ' PlayerID keeps the hidden state SetupGrid gave it and Name stays visible.
        Dim nColToShow As GARMEREXGridColumns = CType(System.Enum.Parse(GetType(GARMEREXGridColumns), cboShow.Value), GARMEREXGridColumns)
        Dim nIndex As Integer
        Dim eCol As GARMEREXGridColumns

        With gsPlayer
            For nIndex = 0 To .Columns.Count - 1
                eCol = CType(nIndex, GARMEREXGridColumns)
                If eCol = GARMEREXGridColumns.PlayerID OrElse eCol = GARMEREXGridColumns.Name Then
                    Continue For
                End If

                If eCol = nColToShow Then
                    .Columns.Visible(nIndex) = True
                Else
                    .Columns.Visible(nIndex) = False
                End If
            Next
        End With

        ' The handicap index column is sorted by the custom comparer on the raw value and holes
        ' flag, not on its display text, and always starts ascending when chosen here.
        If nColToShow = GARMEREXGridColumns.HandicapIndex Then
            m_bSortAscending = True
            gsPlayer.Columns.Sort(New CGHINSelectionHandicapIndexSort(m_bSortAscending, CInt(GARMEREXGridColumns.HandicapIndexRaw), CInt(GARMEREXGridColumns.HandicapHoles)))
            gsPlayer.Columns.ShowSort(m_bSortAscending, CInt(nColToShow))
        Else
            gsPlayer.Columns.Sort(GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Ascending, nColToShow)
        End If
        m_nColLastSort = nColToShow
        m_bFirst = False
    End Sub

    ''' <summary>
    ''' Header clicks on the handicap index column cancel the grid's own sort and use the custom
    ''' comparer instead. A repeat click on the same column reverses the direction. For example, the
    ''' first click sorts ascending and the second descending.
    ''' </summary>
    Private Sub gsPlayer_BeforeSort(ByVal sender As Object, ByVal e As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSortArgs) Handles gsPlayer.BeforeSort
        Dim eCol As GARMEREXGridColumns = CType(e.Col, GARMEREXGridColumns)

        If e.Col = GARMEREXGridColumns.HandicapIndex Then
            If eCol <> m_nColLastSort Then
                m_bSortAscending = True
            Else
                m_bSortAscending = Not m_bSortAscending
            End If
            e.Cancel = True

            gsPlayer.Columns.Sort(New CGHINSelectionHandicapIndexSort(m_bSortAscending, CInt(GARMEREXGridColumns.HandicapIndexRaw), CInt(GARMEREXGridColumns.HandicapHoles)))
            gsPlayer.Columns.ShowSort(m_bSortAscending, CInt(GARMEREXGridColumns.HandicapIndex))
        End If

        ' Recorded for every column, so after a click elsewhere the next handicap index click
        ' starts ascending again.
        m_nColLastSort = eCol
    End Sub

    Private Sub SetCounts()
        lblAvailableCount.Text = gsPlayer.Available.Count.ToString
        lblSelectedCount.Text = gsPlayer.Selected.Count.ToString
    End Sub

    ''' <summary>
    ''' Each change starts its own 1 ms timer, so Save runs from the message loop after this handler
    ''' returns, not while the grid is still in the middle of the move.
    ''' </summary>
    Private Sub gsPlayer_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles gsPlayer.Change
        If Not m_bNoSave Then
            Dim objTimer As New Timer

            objTimer.Interval = 1
            AddHandler objTimer.Tick, AddressOf Timer_Tick
            objTimer.Enabled = True
        Else
            SetCounts()
        End If
    End Sub

    ''' <summary>
    ''' The timer is stopped, unhooked and disposed first, so it fires only once. After saving,
    ''' non-members are removed from Available and the Selected colours and counts are refreshed.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objTimer As Timer = CType(sender, Timer)

        objTimer.Enabled = False
        RemoveHandler objTimer.Tick, AddressOf Timer_Tick
        objTimer.Dispose()

        Save()

        RemoveNonMembersFromLeft()
        MarkSelectedRows()
        SetCounts()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim objForm As frmTPlayerGuest
        Dim objPlayerNew As BusinessLayer.CTournamentPlayer
        Dim bOK As Boolean
        Dim nIndex As Integer
        Dim objItem As GARMEREX.Infrastructure.Controls.Grid.SelectionItem
        Dim objItemSelected As GARMEREX.Infrastructure.Controls.Grid.SelectionItem

        ' The guest dialog is given m_objPlayers. PlayerAdded is read before the dialog is
        ' disposed.
        objForm = New frmTPlayerGuest(Nothing, m_objPlayers, Nothing)
        bOK = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objForm, False, Me) = Windows.Forms.DialogResult.OK

        If bOK Then objPlayerNew = objForm.PlayerAdded

        objForm.Close()
        objForm.Dispose()

        If bOK Then
            ' The new player's number is looked up in Available. A match is moved to Selected as
            ' the only selected row. Otherwise a fresh Selected row is built with no array row.
            nIndex = gsPlayer.Available.Find(objPlayerNew.Player.GARMEREXNumber.ToString, CInt(GARMEREXGridColumns.GARMEREXNumber))
            gsPlayer.Redraw = False
            ' Blocks the automatic save during these grid changes until the flag is cleared below.
            m_bNoSave = True
            If nIndex >= 0 Then
                For Each objItem In gsPlayer.Available
                    objItem.Selected = objItem.Index = nIndex
                Next

                gsPlayer.MoveToSelected(False)
            Else
                For Each objItem In gsPlayer.Available
                    objItem.Selected = False
                Next
                objItemSelected = gsPlayer.Selected.Add(PopulateGridSelected(objPlayerNew, -1))
                objItemSelected.Selected = True


                gsPlayer.Redraw = True
                gsPlayer.Selected.SelectRow(objItemSelected.Index)
            End If

            MarkSelectedRows()
            m_bNoSave = False
            gsPlayer.Redraw = True
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmTPlayerFromEO_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing releases the interface.
        If Not (m_objEO Is Nothing) Then m_objEO.Dispose()
        m_objEO = Nothing
    End Sub

    Private Sub frmTPlayerFromEO_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub

    ''' <summary>
    ''' Ignored while PopulateFilterCombo fills the combo. Otherwise the players for the new filter
    ''' are fetched and shown.
    ''' </summary>
    Private Sub cboFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilter.SelectedIndexChanged
        If Not (m_bLoading) Then LoadPlayers()
    End Sub
End Class
