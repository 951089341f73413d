' Lets the user move master-list players into and out of the current tournament through a
' two-sided selection grid, with players already entered on the Selected side and eligible others
' on the Available side. SetupForm builds the grid columns, the display and filter combos and the
' rows, then applies the saved filter. Each grid change that is not flagged by m_bNoSave schedules
' Save through a one-shot timer, so the tournament's player list is updated as rows move rather
' than on close. Save records the players it enters in m_objHashPlayersAdded, and closing the form
' opens a handicap index dialog for them; if that dialog is not confirmed, the form stays open.
' Guests come in through AddGuest and are placed on the Selected side directly.
Imports GARMEREX.Infrastructure.Controls.Grid

Partial Public Class frmTPlayerFromMaster

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm()

    End Sub

    ''' <summary>
    ''' Players entered in the current tournament; Save adds to it and removes from it as rows move
    ''' between the grid's sides.
    ''' </summary>
    Private m_objPlayers As BusinessLayer.CTournamentPlayers
    ''' <summary>
    ''' Master player list that every grid row comes from; Save looks players up in it by PlayerID.
    ''' </summary>
    Private m_objMasterPlayers As BusinessLayer.CPlayers
    ''' <summary>
    ''' True while SetupForm runs, so the filter combo's change handler neither filters rows nor
    ''' stores the preference while the combo is being filled.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Passed unchanged to the handicap index dialog in GetHandicapIndexes.
    ''' </summary>
    Private m_objArrayCALSAVIAPlayers(,) As Object
    ''' <summary>
    ''' When True, gsPlayer_Change does not schedule Save; AddGuest sets it around its own move of a
    ''' row.
    ''' </summary>
    Private m_bNoSave As Boolean
    ''' <summary>
    ''' PlayerID to CTournamentPlayer for players Save entered while this form is open;
    ''' GetHandicapIndexes prompts only for these, and moving a player back to Available drops the
    ''' entry.
    ''' </summary>
    Private m_objHashPlayersAdded As New Hashtable

#Region " New Guest "

    ''' <summary>
    ''' Opens the guest dialog and, if it returns OK, shows the added player as a row and moves that
    ''' row to the Selected side.
    ''' </summary>
    Private Sub AddGuest()
        Dim frmAdd As frmTPlayerGuest
        Dim bAdded As Boolean
        Dim objTPlayer As BusinessLayer.CTournamentPlayer
        Dim nIndex As Integer

        Dim gsNew As SelectionItem

        frmAdd = New frmTPlayerGuest(Nothing, m_objPlayers, m_objMasterPlayers)
        bAdded = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmAdd, False, Me) = DialogResult.OK

        If bAdded Then
            objTPlayer = frmAdd.PlayerAdded
        End If

        ' The dialog is closed and disposed once PlayerAdded has been read, before the grid is
        ' touched.
        frmAdd.Close()
        frmAdd.Dispose()

        If bAdded Then

            With objTPlayer

                '... Look for the player in the available grid (if it exists)
                nIndex = gsPlayer.Available.Find(.Player.PlayerID.ToString, 0)

                gsPlayer.Redraw = False

                ' Find searches only the Available rows, from row 0, by PlayerID text; a negative
                ' result means no row exists, so a new one is built, otherwise the existing row is
                ' refreshed in place.
                If nIndex < 0 Then
                    ' Sized to Columns.Count so the array fills every column, hidden ones
                    ' included; zero numbers and ages are stored as Nothing so their cells show
                    ' blank.
                    Dim objNewRow(gsPlayer.Columns.Count - 1) As Object

                    '... Setup this row
                    objNewRow(0) = .Player.PlayerID
                    objNewRow(1) = .NameFull
                    If .Player.GARMEREXNumber > 0 Then
                        objNewRow(2) = .Player.GARMEREXNumber
                    Else
                        objNewRow(2) = Nothing
                    End If

                    If .Player.LocalNumber > 0 Then
                        objNewRow(3) = .Player.LocalNumber
                    Else
                        objNewRow(3) = Nothing
                    End If

                    objNewRow(4) = .EntryNumber

                    If .Age > 0 Then
                        objNewRow(5) = .Age
                    Else
                        objNewRow(5) = Nothing
                    End If

                    ' Column 6 gets the guest's TournamentPlayerID, so when it is non-zero a later
                    ' Save treats the row as already entered and does not add it again.
                    objNewRow(6) = .TournamentPlayerID

                    objNewRow(7) = .Player.Member
                    objNewRow(8) = .Player.Gender.ToString

                    gsNew = gsPlayer.Available.Add(objNewRow)
                    nIndex = gsNew.Index

                Else

                    ' An existing row for the same player is updated with the guest's details,
                    ' keeping its position.
                    With gsPlayer.Available.Row(nIndex)
                        If objTPlayer.Age > 0 Then
                            .Item(5) = objTPlayer.Age
                        Else
                            .Item(5) = Nothing
                        End If
                        .Item(4) = objTPlayer.EntryNumber
                        .Item(8) = objTPlayer.Player.Gender.ToString

                        If objTPlayer.Player.GARMEREXNumber > 0 Then
                            .Item(2) = objTPlayer.Player.GARMEREXNumber
                        Else
                            .Item(2) = Nothing
                        End If

                        If objTPlayer.Player.LocalNumber > 0 Then
                            .Item(3) = objTPlayer.Player.LocalNumber
                        Else
                            .Item(3) = Nothing
                        End If
                        .Item(1) = objTPlayer.NameFull
                        .Item(7) = objTPlayer.Player.Member
                        .Item(6) = objTPlayer.TournamentPlayerID

                    End With

                End If

                Dim obj As GARMEREX.Infrastructure.Controls.Grid.SelectionItem

                ' Marks exactly one row selected, the guest's, so MoveToSelected moves only that
                ' row.
                For Each obj In gsPlayer.Available
                    obj.Selected = obj.Index = nIndex
                Next

                ' m_bNoSave keeps the move's Change event from scheduling Save; since the guest is
                ' not put in m_objHashPlayersAdded, closing does not prompt for its handicap
                ' index.
                m_bNoSave = True
                gsPlayer.MoveToSelected(False)
                m_bNoSave = False

                gsPlayer.Redraw = True

            End With

        End If


    End Sub

#End Region 'New Guest

#Region " Form Setup / Preference Loading "

    ''' <summary>
    ''' SetupGrid must run before PopulateCombo, because setting cboShow.SelectedIndex fires
    ''' cboShow_SelectedIndexChanged, which sets visibility on the grid's columns.
    ''' </summary>
    Public Sub SetupForm()

        Dim strTmp As String


        ' Suppresses cboFilter_SelectedIndexChanged while the filter combo is loaded and its saved
        ' value restored.
        m_bLoading = True

        SetWaitCursor(True)
        SetupGrid()
        PopulateCombo()
        ' Both collections must be assigned before PopulateGrid reads them.
        m_objPlayers = g_objTournament.Players
        m_objMasterPlayers = g_objTPP.Players

        ' The Deleted option is always removed; for a single-gender tournament the other gender's
        ' guest and member options are removed too, and any other gender value keeps them all.
        cboFilter.LoadFromEnum(GetType(TPPPlayerFilter), True)
        cboFilter.RemoveItem(TPPPlayerFilter.Deleted.ToString)
        Select Case g_objTournament.Gender
            Case Infrastructure.TPPGender.Female
                cboFilter.RemoveItem(TPPPlayerFilter.GuestsMale.ToString)
                cboFilter.RemoveItem(TPPPlayerFilter.MembersMale.ToString)

            Case Infrastructure.TPPGender.Male
                cboFilter.RemoveItem(TPPPlayerFilter.GuestsFemale.ToString)
                cboFilter.RemoveItem(TPPPlayerFilter.MembersFemale.ToString)

        End Select

        ' The stored filter is restored only if its option is still in the combo; otherwise, or
        ' when nothing is stored, the first item is used.
        strTmp = Infrastructure.TPPGlobalPreferences.PreferenceGlobal(Infrastructure.TPPGlobalStringPreferences.MasterPlayerFilter)
        If Not strTmp Is Nothing AndAlso strTmp.Length > 0 Then
            If Not cboFilter.FindItem(strTmp) Is Nothing Then
                cboFilter.Value = strTmp
            End If
        End If
        If cboFilter.SelectedIndex = -1 Then cboFilter.SelectedIndex = 0

        ' Rows are loaded while m_bLoading is still True, so the filter is applied explicitly
        ' afterwards rather than by the combo's handler.
        PopulateGrid()
        m_bLoading = False
        FilterRows()
        SetWaitCursor(False)

        ' Disables the main window's player, team and flight menus while this form is open; the
        ' Closed handler enables them again.
        g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)


    End Sub

#End Region 'Form Setup / Preference Loading

#Region " Filter Rows "

    ''' <summary>
    ''' Reads the member flag and gender name of one Available row; the gender text in column 8 is
    ''' parsed back to TPPGender, so it must hold an enum name as written by ToString.
    ''' </summary>
    Private Function FilterExistingRow(ByVal nFilter As modMasterPlayer.TPPPlayerFilter, ByVal nRow As Integer) As Boolean

        Dim bRet As Boolean
        Dim bMember As Boolean
        Dim nGender As Infrastructure.TPPGender

        With gsPlayer.Available
            bMember = Convert.ToBoolean(.Item(nRow, 7))
            nGender = CType([Enum].Parse(GetType(Infrastructure.TPPGender), .Item(nRow, 8).ToString), Infrastructure.TPPGender)

            bRet = PlayerFilterIsOK(bMember, nGender, False, nFilter)
        End With

        Return bRet

    End Function

    ''' <summary>
    ''' Hides Available rows that fail the chosen filter; Selected rows are never hidden, and the
    ''' Available count label then shows visible rows only.
    ''' </summary>
    Private Sub FilterRows()

        Dim nFilter As modMasterPlayer.TPPPlayerFilter
        Dim obj As SelectionItem

        nFilter = GetPlayerFilterOption()

        With gsPlayer
            .Redraw = False

            With .Available
                For Each obj In gsPlayer.Available
                    obj.Visible = FilterExistingRow(nFilter, obj.Index)
                Next
            End With

            SetAvailableCount()

            .Redraw = True
        End With

    End Sub

#End Region 'Filter Rows

#Region " Setup Form/Grid "

    ''' <summary>
    ''' Each item's value is a column enum name that cboShow_SelectedIndexChanged and
    ''' GetHandicapIndexes parse back; setting SelectedIndex to 0 fires that handler, so the
    ''' GARMEREX number column is shown first.
    ''' </summary>
    Private Sub PopulateCombo()

        With cboShow
            .AddItem("GARMEREX Number", GHINTPlayerFromMasterColumns.GARMEREXNumber.ToString)
            .AddItem("Local Number", GHINTPlayerFromMasterColumns.LocalNumber.ToString)
            .AddItem("Entry Number", GHINTPlayerFromMasterColumns.EntryNumber.ToString)
            .AddItem("Age", GHINTPlayerFromMasterColumns.Age.ToString)

            .SelectedIndex = 0

        End With

    End Sub

    Private Sub SetupGrid()

        Dim col As SelectionColumn

        With gsPlayer

            ' The column order is fixed and indexed by number throughout. 0 is PlayerID, 1 name, 2
            ' GARMEREX No., 3 Local No., 4 Entry No., 5 age, 6 tournament player ID (0 when not
            ' entered), 7 member flag and 8 gender name.
            col = .Columns.Add(GetType(Integer))
            col.Visible = False

            col = .Columns.Add(GetType(String), "Player")
            col.Width = 220

            col = .Columns.Add(GetType(Integer), "GARMEREX No.")
            col.Width = 60

            col = .Columns.Add(GetType(Integer), "Local No.")
            col.Width = 60

            col = .Columns.Add(GetType(Integer), "Entry No.")
            col.Width = 60

            col = .Columns.Add(GetType(Integer), "Age")
            col.Width = 60

            col = .Columns.Add(GetType(Integer)) '--- Player Tournament ID
            col.Visible = False

            col = .Columns.Add(GetType(Boolean)) '--- Player.Member
            col.Visible = False

            col = .Columns.Add(GetType(String)) '--- Player.Gender
            col.Visible = False

            ' A tenth hidden Integer column; rows built in this form leave it empty.
            col = .Columns.Add(GetType(Integer))
            col.Visible = False

        End With

    End Sub

    ''' <summary>
    ''' Splits the master players into Available rows, for players not entered, and Selected rows,
    ''' for entered players, each built as one block array and added in a single call.
    ''' </summary>
    Private Sub PopulateGrid()

        Dim nLast As Integer
        Dim nPage As Integer
        Dim nNumber As Integer
        Dim nPlayerGender As Infrastructure.TPPGender
        Dim bAllowAll As Boolean

        With gsPlayer
            .Redraw = False

            nLast = .Columns.Count - 1

            Dim nIndex As Integer
            ' Arrays are indexed column first because ReDim Preserve can only resize the last
            ' dimension; each starts with one empty row slot.
            Dim objArrayIn(nLast, 0) As Object
            Dim objArrayOut(nLast, 0) As Object
            Dim objPlayer As BusinessLayer.CPlayer
            Dim objTPlayer As BusinessLayer.CTournamentPlayer
            Dim nCount As Integer = m_objMasterPlayers.Count
            Dim nInCount As Integer
            Dim nOutCount As Integer
            Dim nAge As Integer
            Dim dBirthdate As Date

            nPlayerGender = CType(g_objTournament.Gender, Infrastructure.TPPGender)
            ' A tournament gender of 0 lets players of every gender appear.
            bAllowAll = nPlayerGender = 0

            ' Keyed by PlayerID; Hashtable.Add throws if m_objPlayers holds the same PlayerID
            ' twice.
            Dim objHashPlayersInTourny As New Hashtable
            Dim objTournamentPlayer As BusinessLayer.CTournamentPlayer

            For Each objTournamentPlayer In m_objPlayers
                objHashPlayersInTourny.Add(objTournamentPlayer.Player.PlayerID, objTournamentPlayer)
            Next

            For nIndex = 0 To nCount - 1
                objPlayer = m_objMasterPlayers(nIndex)
                ' The Hashtable indexer returns Nothing for a missing key, which marks the player
                ' as not entered.
                objTPlayer = objHashPlayersInTourny(objPlayer.PlayerID)
                If objTPlayer Is Nothing Then
                    ' Deleted players and players of the other gender are kept off the Available
                    ' side only; entered players appear on the Selected side regardless.
                    If Not objPlayer.Deleted Then
                        If bAllowAll OrElse nPlayerGender = objPlayer.Gender Then
                            With objPlayer
                                dBirthdate = .Birthdate
                                ' A birthdate on or before this cutoff is treated as unknown, so
                                ' age is 0 and the cell is blank.
                                If dBirthdate <= #12/31/1899# Then
                                    nAge = 0
                                Else
                                    nAge = GARMEREX.Infrastructure.Utilities.General.CalculateAge(dBirthdate)
                                End If

                                objArrayIn(0, nInCount) = .PlayerID
                                objArrayIn(1, nInCount) = .NameFull

                                If .GARMEREXNumber > 0 Then
                                    objArrayIn(2, nInCount) = .GARMEREXNumber
                                Else
                                    objArrayIn(2, nInCount) = Nothing
                                End If

                                If .LocalNumber > 0 Then
                                    objArrayIn(3, nInCount) = .LocalNumber
                                Else
                                    objArrayIn(3, nInCount) = Nothing
                                End If

                                objArrayIn(4, nInCount) = .EntryNumber
                                If nAge > 0 Then
                                    objArrayIn(5, nInCount) = nAge
                                Else
                                    objArrayIn(5, nInCount) = Nothing
                                End If

                                objArrayIn(7, nInCount) = .Member
                                objArrayIn(8, nInCount) = .Gender.ToString
                                ' Column 6 holds 0 for players not entered; Save relies on this.
                                objArrayIn(6, nInCount) = 0

                                nInCount += 1
                                ' Grows the array by one row after each fill, so there is always
                                ' one spare slot at the end.
                                ReDim Preserve objArrayIn(nLast, nInCount)
                            End With
                        End If

                    End If
                Else
                    Dim objTemp As BusinessLayer.CTournamentPlayer
                    '... Add them to the right
                    objTemp = objTPlayer
                    With objTemp
                        objArrayOut(0, nOutCount) = .Player.PlayerID
                        objArrayOut(1, nOutCount) = .NameFull
                        If .Player.GARMEREXNumber > 0 Then
                            objArrayOut(2, nOutCount) = .Player.GARMEREXNumber
                        Else
                            objArrayOut(2, nOutCount) = Nothing
                        End If

                        If .Player.LocalNumber > 0 Then
                            objArrayOut(3, nOutCount) = .Player.LocalNumber
                        Else
                            objArrayOut(3, nOutCount) = Nothing
                        End If

                        objArrayOut(4, nOutCount) = .EntryNumber
                        If .Age > 0 Then
                            objArrayOut(5, nOutCount) = .Age
                        Else
                            objArrayOut(5, nOutCount) = Nothing
                        End If
                        objArrayOut(6, nOutCount) = .TournamentPlayerID

                        objArrayOut(7, nOutCount) = .Player.Member
                        objArrayOut(8, nOutCount) = .Player.Gender.ToString

                        nOutCount += 1
                        ReDim Preserve objArrayOut(nLast, nOutCount)

                    End With

                End If

            Next

            ' Trims the spare slot: with 3 players, nInCount is 3 and the bound is 3, so it is cut
            ' to 2, leaving rows 0 to 2; with none, nothing is added.
            If nInCount > 0 Then
                ReDim Preserve objArrayIn(nLast, nInCount - 1)
                .Available.Add(objArrayIn, False)
            End If

            ' Counts all Available rows; FilterRows later replaces this with the count of visible
            ' rows.
            lblAvailableCount.Text = nInCount.ToString

            If nOutCount > 0 Then
                ReDim Preserve objArrayOut(nLast, nOutCount - 1)
                .Selected.Add(objArrayOut, False)
            End If

            lblSelectedCount.Text = nOutCount.ToString

            .AutoResize = True

            .Redraw = True

        End With
    End Sub

#End Region 'Setup Form/Grid

#Region " Save "

    ''' <summary>
    ''' Syncs the tournament with the grid: Selected rows not yet entered are added, and Available
    ''' rows still entered are removed; column 6 is updated each time, so running it again repeats
    ''' no work.
    ''' </summary>
    Private Function Save() As Boolean

        Dim nSelect As Integer
        Dim nRow As Integer
        Dim nPlayer As Integer
        Dim nPlayerTournament As Integer
        Dim nCount As Integer
        Dim objPlayers As ArrayList

        Try
            pnlButtons.Enabled = False

            With gsPlayer
                nSelect = .Available.Count
                Const strCaption As String = "Saving..."
                objPlayers = New ArrayList
                SetWaitCursor(True)

                nSelect = .Selected.Count
                SetProgressBar(strCaption, 0)

                '... calculate the ProgressBarMax number
                nCount = .Available.Count + .Selected.Count

                Dim objCaddie As BusinessLayer.TPPCaddieRequest = BusinessLayer.CTPPPreferences.CaddieRequestDefault()

                With .Selected
                    For nRow = 0 To nSelect - 1
                        ' A 0 tournament ID means the row was moved to Selected but not yet
                        ' entered.
                        nPlayerTournament = Integer.Parse(.Item(nRow, 6).ToString)
                        If nPlayerTournament = 0 Then
                            '... Need to add them to the selected list
                            nPlayer = Integer.Parse(.Item(nRow, 0).ToString)
                            Dim objPlayer As BusinessLayer.CPlayer
                            objPlayer = m_objMasterPlayers.Find(nPlayer, BusinessLayer.TPPPlayerFindMethod.ID)
                            If Not objPlayer Is Nothing Then
                                Dim objTPlayer As BusinessLayer.CTournamentPlayer
                                Dim nAge As Integer
                                Dim dBirth As Date

                                dBirth = objPlayer.Birthdate
                                nAge = 0
                                If dBirth <= #12/31/1899# Then
                                    nAge = 0
                                Else
                                    nAge = GARMEREX.Infrastructure.Utilities.General.CalculateAge(dBirth)

                                End If

                                ' Adds the player with fixed default values; the returned ID is
                                ' written to column 6 so the next Save skips this row.
                                objTPlayer = m_objPlayers.Add(objPlayer, , , , , , , 999, 999, 9999, 9999, 999, False, False, nAge, BusinessLayer.TPPPro._Parent, objCaddie)
                                .Item(nRow, 6) = objTPlayer.TournamentPlayerID

                                ' Removed first because Hashtable.Add throws when the key already
                                ' exists.
                                If m_objHashPlayersAdded.Contains(nPlayer) Then
                                    m_objHashPlayersAdded.Remove(nPlayer)
                                End If

                                m_objHashPlayersAdded.Add(nPlayer, objTPlayer)

                            End If
                        End If

                        ' The Selected pass fills 0 to 90 percent: with 4 rows, row index 1 gives
                        ' (2 * 90) / 4 = 45; the loop does not run when nSelect is 0, so there is
                        ' no division by zero.
                        SetProgressBar(strCaption, Convert.ToInt32(((nRow + 1) * 90) / nSelect))
                    Next
                End With

                With .Available
                    nSelect = .Count
                    For nRow = 0 To nSelect - 1
                        nPlayerTournament = Integer.Parse(.Item(nRow, 6).ToString)
                        nPlayer = Integer.Parse(.Item(nRow, 0).ToString)
                        ' A positive tournament ID on the Available side means an entered player
                        ' was moved back, so it is removed from the tournament and its ID cleared
                        ' to 0.
                        If nPlayerTournament > 0 Then
                            m_objPlayers.Remove(nPlayerTournament)
                            .Item(nRow, 6) = 0
                            ' Dropped so that closing does not ask for this player's handicap
                            ' index.
                            If m_objHashPlayersAdded.Contains(nPlayer) Then
                                m_objHashPlayersAdded.Remove(nPlayer)
                            End If
                        End If
                        ' The Available pass fills the last 10 percent, from 90 to 100.
                        SetProgressBar(strCaption, 90 + Convert.ToInt32(((nRow + 1) * 10) / nSelect))
                    Next

                End With

                Return True
            End With

        Catch ex As Exception

            Throw ex

        Finally
            SetProgressBar(Nothing, 0)

            ' The main tournament display is refreshed even when saving fails.
            g_frmMain.SetupTournamentDisplay()
            SetWaitCursor(False)
            pnlButtons.Enabled = True
        End Try

    End Function

#End Region 'Save

#Region " Player Filter Combo Box "

    Private Function GetPlayerFilterOption() As modMasterPlayer.TPPPlayerFilter

        Return CType([Enum].Parse(GetType(modMasterPlayer.TPPPlayerFilter), cboFilter.Value), modMasterPlayer.TPPPlayerFilter)

    End Function

#End Region

#Region " Show Available Count "

    Private Sub SetAvailableCount()

        Dim nCount As Integer
        Dim nIndex As Integer

        With gsPlayer.Available

            For nIndex = 0 To .Count - 1
                If .Visible(nIndex) Then
                    nCount += 1
                End If
            Next

        End With

        lblAvailableCount.Text = nCount.ToString

    End Sub

#End Region

#Region " Get Handicap Index "

    ''' <summary>
    ''' Returns True when no players were added by Save, letting the form close; otherwise it
    ''' returns whether the handicap dialog was confirmed.
    ''' </summary>
    Private Function GetHandicapIndexes() As Boolean

        Dim bRet As Boolean
        Dim objHandicap As frmTPlayerFromMasterIndex
        Dim objPlayers As Collections.ArrayList
        Dim objTournamentPlayer As BusinessLayer.CTournamentPlayer
        Dim i As Integer
        Dim nCount As Integer
        Dim objPlayer As BusinessLayer.CPlayer
        Dim objTPlayer As BusinessLayer.CTournamentPlayer

        Try

            gsPlayer.Enabled = False
            pnlButtons.Enabled = False
            bRet = True

            If m_objHashPlayersAdded.Count > 0 Then
                SetProgressBar("Saving Handicap Indexes...", 0)
                objPlayers = New Collections.ArrayList
                For Each objTournamentPlayer In m_objHashPlayersAdded.Values
                    objPlayers.Add(objTournamentPlayer.Player)
                Next
                SetWaitCursor(False)
                ' The dialog gets the added players and the column type chosen in cboShow.
                objHandicap = New frmTPlayerFromMasterIndex(m_objArrayCALSAVIAPlayers, objPlayers, CType([Enum].Parse(GetType(GHINTPlayerFromMasterColumns), cboShow.Value), GHINTPlayerFromMasterColumns))
                SetWaitCursor(True)

                ' A result other than OK returns False, which cancels the form's closing.
                bRet = modTPPFunctions.SetupModalDialog(objHandicap, False) = DialogResult.OK
                Application.DoEvents()

                If bRet Then
                    SetWaitCursor(False)
                    nCount = objPlayers.Count
                    For i = 0 To nCount - 1
                        objPlayer = objPlayers(i)
                        ' Looks the tournament player up by the same PlayerID key that Save used.
                        objTPlayer = m_objHashPlayersAdded(objPlayer.PlayerID)
                        objHandicap.SetHandicapIndex(objTPlayer)
                        ' Progress runs from 0 to 100 over the added players: with 4 players, the
                        ' second gives (2 * 100) / 4 = 50.
                        SetProgressBar("Saving Handicap Indexes...", Convert.ToInt32(((i + 1) * 100) / nCount))
                    Next

                End If
                objHandicap.Close()
                objHandicap.Dispose()
                objHandicap = Nothing

            End If

            Return bRet
        Finally
            gsPlayer.Enabled = True
            pnlButtons.Enabled = True
            SetProgressBar(Nothing, 0)
            SetWaitCursor(False)

        End Try

    End Function

#End Region 'Get Handicap Index

#Region " Events "


    ''' <summary>
    ''' Casts each column index to GHINTPlayerFromMasterColumns, so the enum values must match the
    ''' grid's column positions; the PlayerID and name columns keep their current visibility, the
    ''' chosen column is shown, and every other column is hidden.
    ''' </summary>
    Private Sub cboShow_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboShow.SelectedIndexChanged
        Dim nIndex As Integer
        Dim nCols As Integer
        Dim nType As GHINTPlayerFromMasterColumns

        nType = CType([Enum].Parse(GetType(GHINTPlayerFromMasterColumns), cboShow.Value), GHINTPlayerFromMasterColumns)
        With gsPlayer

            '... Set up the column headers
            For nIndex = 0 To .Columns.Count - 1
                Select Case CType(nIndex, GHINTPlayerFromMasterColumns)
                    Case GHINTPlayerFromMasterColumns.PlayerID, GHINTPlayerFromMasterColumns.Name
                        '... Do nothing

                    Case nType
                        .Columns.Visible(nIndex) = True

                    Case Else
                        .Columns.Visible(nIndex) = False

                End Select
            Next

        End With
        ' Sorts the rows ascending by the column just shown; choosing Local Number shows column 3
        ' and sorts by it.
        gsPlayer.Columns.Sort(GARMEREXSelectionSortFlags.Ascending, nType)

    End Sub

    ''' <summary>
    ''' Updates both count labels and, unless m_bNoSave is set, schedules Save through a one-shot 1
    ''' ms timer, so Save runs on a later pass of the message loop after this handler returns.
    ''' </summary>
    Private Sub gsPlayer_Change(ByVal sender As Object, ByVal e As EventArgs) Handles gsPlayer.Change

        SetAvailableCount()

        lblSelectedCount.Text = gsPlayer.Selected.Count.ToString

        If Not m_bNoSave Then
            Dim objTimer As New Timer()
            objTimer.Interval = 1
            AddHandler objTimer.Tick, AddressOf Timer_Tick
            objTimer.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Stops, detaches and disposes the timer first so it fires only once, then saves.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs)

        Dim objTimer As Timer = CType(sender, Timer)
        objTimer.Enabled = False
        RemoveHandler objTimer.Tick, AddressOf Timer_Tick
        objTimer.Dispose()

        Save()
    End Sub

    ''' <summary>
    ''' This button adds a guest; it does not close the form.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        AddGuest()
    End Sub

    ''' <summary>
    ''' Close raises the Closing event, where the handicap index dialog may cancel the close.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub

    Private Sub frmTPlayerFromMaster_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)

    End Sub


    ''' <summary>
    ''' After loading, a new filter choice is applied and stored as the global preference that
    ''' SetupForm restores.
    ''' </summary>
    Private Sub cboFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFilter.SelectedIndexChanged

        If Not m_bLoading Then
            FilterRows()
            Infrastructure.TPPGlobalPreferences.PreferenceGlobal(Infrastructure.TPPGlobalStringPreferences.MasterPlayerFilter) = GetPlayerFilterOption.ToString
        End If

    End Sub

    ''' <summary>
    ''' The close is cancelled when GetHandicapIndexes returns False.
    ''' </summary>
    Private Sub frmTPlayerFromMaster_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        e.Cancel = Not GetHandicapIndexes()

    End Sub

#End Region

End Class
