' Lets the user pick which club members, from player data downloaded via the web or reused from an
' earlier download, take part in the current tournament, using a two-pane selection grid of
' Available and Selected rows. The constructor runs SetupForm, which builds the grid and combo,
' loads the club data when needed, and calls PopulateGridWeb to fill Available with
' gender-matching members not yet in the tournament and Selected with the existing tournament
' players. Each grid change that is not flagged by m_bNoSave starts a one-shot timer, whose tick
' calls Save and then tidies the grid. Save removes tournament players moved back to Available and
' creates master and tournament player records for newly selected rows. Two hidden columns tie
' each grid row to both data sources: ArrayIndex holds the row in the downloaded table, or -1 when
' there is none, and TPPID holds the tournament player ID, or 0 when the row is not yet saved.
Option Strict On
Imports GARMEREX.Infrastructure.Controls.Grid
Imports GARMEREX.Infrastructure.SplitNames
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

Public Class frmTPlayerFromEOWeb

    ''' <summary>
    ''' SetupForm fills gsPlayer and cboShow, so it must run after InitializeComponent has created
    ''' those controls.
    ''' </summary>
    Public Sub New(ByVal objTPP As TPPInterfaceES)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SetupForm(objTPP)
    End Sub

#Region " Local Enumerations "
    ''' <summary>
    ''' Each value is a grid column position and must match the order in which SetupGrid adds the
    ''' columns, because row arrays are indexed by these values and the combo's values are parsed
    ''' back into them.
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
    End Enum
#End Region

    ''' <summary>
    ''' Direction of the current handicap index sort, flipped when the same column header is clicked
    ''' again.
    ''' </summary>
    Private m_bSortAscending As Boolean
    ''' <summary>
    ''' Last sorted column, compared in gsPlayer_BeforeSort to decide whether a handicap index click
    ''' starts ascending or toggles the direction.
    ''' </summary>
    Private m_nColLastSort As GARMEREXGridColumns
    ''' <summary>
    ''' Tournament player list that Save removes from and adds to.
    ''' </summary>
    Private m_objPlayers As CTournamentPlayers
    ''' <summary>
    ''' Master player list, searched by GARMEREX number and added to by Save when a selected member
    ''' has no master record yet.
    ''' </summary>
    Private m_objMasterPlayers As CPlayers
    Private m_b2004 As Boolean
    ''' <summary>
    ''' Maps GARMEREX number to tournament player, built lazily once and not rebuilt afterwards, so
    ''' it reflects the tournament players as they were on first population.
    ''' </summary>
    Private m_objFind As Collections.Hashtable
    ''' <summary>
    ''' Set by cmdOK_Click while it moves rows in code, so gsPlayer_Change only refreshes the counts
    ''' instead of scheduling a Save.
    ''' </summary>
    Private m_bNoSave As Boolean
    Private m_objTPP As TPPInterfaceES
    ''' <summary>
    ''' Created on the first Save and reused to split downloaded full names into prefix, first,
    ''' middle, last and suffix.
    ''' </summary>
    Private m_objSplit As CSplitNames

    ''' <summary>
    ''' Equals the eleven columns that SetupGrid adds.
    ''' </summary>
    Private Const mc_nCols As Integer = 11

#Region " Public Functions "
    ''' <summary>
    ''' True only when club data exists and reports itself loaded, which SetupForm uses to decide
    ''' whether to fill the grid.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        If m_objTPP.ClubData Is Nothing OrElse m_objTPP.ClubData.DataLoaded = False Then
            Return (False)
        Else
            Return (True)
        End If
    End Function
#End Region

#Region " Private Functions "
    ''' <summary>
    ''' Also passed as a delegate to CClubDataViaWeb.LoadFromWeb, so download progress appears in
    ''' the host's progress bar.
    ''' </summary>
    Private Sub SetProgressBar(ByVal szText As String, ByVal nPct As Integer)
        ' Call the interface
        m_objTPP.Host().SetProgressBar(szText, nPct)
    End Sub

    Public Sub SetupForm(ByVal objTPP As TPPInterfaceES)
        m_objTPP = objTPP
        SetWaitCursor(True)
        SetupGrid()
        PopulateCombo()
        m_objPlayers = m_objTPP.Tournament.Players()
        m_objMasterPlayers = m_objTPP.TPPEngine.Players()

        ' Club data already held in ClubData is reused without asking, so only the first load
        ' prompts.
        If (m_objTPP.ClubData Is Nothing OrElse m_objTPP.ClubData.DataLoaded = False) Then
            Dim dlData As Date = CClubDataViaWeb.DataDate()
            Dim sAns As System.Windows.Forms.DialogResult
            ' A date later than 1/1/1900 means an earlier download exists. Yes refreshes it, No
            ' loads the stored copy, and Cancel leaves ClubData unset, so LoadedOK returns False
            ' and the grid stays empty.
            If dlData > #1/1/1900# Then
                sAns = MessageBox.Show(String.Format("The data was last downloaded on {0}.  Would you like to refresh the data?  If you choose not to refresh the data, the existing data will be used.", dlData.ToString("g")), m_objTPP.Host.ApplicationName(), System.Windows.Forms.MessageBoxButtons.YesNoCancel, System.Windows.Forms.MessageBoxIcon.Question)
            Else
                ' With no earlier download on record, fetching from the web is the only way to get
                ' data.
                sAns = System.Windows.Forms.DialogResult.Yes
            End If

            If sAns = System.Windows.Forms.DialogResult.Yes Then
                m_objTPP.ClubData = CClubDataViaWeb.LoadFromWeb(objTPP.Host, AddressOf SetProgressBar)
            ElseIf sAns = System.Windows.Forms.DialogResult.No Then
                'Use the existing data from the file system
                m_objTPP.ClubData = CClubDataViaWeb.Load(objTPP)
            End If

        End If

        ' The host's player, team and flight menu is disabled only once data is loaded. The Closed
        ' handler turns it back on.
        If LoadedOK() = True Then
            m_objTPP.Host.SetupPlayerTeamFlightMenu(False, False, False, False)
            PopulateGridWeb()
        End If

        SetWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Each item's value is the enum member's name, which cboShow_SelectedIndexChanged turns back
    ''' into a column with Enum.Parse. The first item, GARMEREX Number, starts selected.
    ''' </summary>
    Private Sub PopulateCombo()
        With Me.cboShow
            .AddItem("GARMEREX Number", GARMEREXGridColumns.GARMEREXNumber.ToString())
            .AddItem("Local Number", GARMEREXGridColumns.LocalNumber.ToString())
            .AddItem("Handicap Index", GARMEREXGridColumns.HandicapIndex.ToString())
            .AddItem("Entry Number", GARMEREXGridColumns.EntryNumber.ToString())
            .AddItem("Age", GARMEREXGridColumns.Age.ToString())
            .SelectedIndex = 0
        End With
    End Sub

    ''' <summary>
    ''' Columns are added in GARMEREXGridColumns order, so each column's index equals its enum
    ''' value.
    ''' </summary>
    Private Sub SetupGrid()
        With Me.gsPlayer
            Dim objCol As GARMEREX.Infrastructure.Controls.Grid.SelectionColumn

            ' Column 0, PlayerID, holds the row index and is hidden.
            objCol = .Columns.Add(GetType(Int32))
            objCol.Visible = False

            objCol = .Columns.Add(GetType(String), "Player")
            objCol.Width = 220

            objCol = .Columns.Add(GetType(Int32), "GARMEREX No.")
            objCol.Width = 60

            objCol = .Columns.Add(GetType(Int32), "Local No.")
            objCol.Width = 60

            objCol = .Columns.Add(GetType(String), "H.I.")
            objCol.TextAlign = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionTextAlign.Right
            objCol.Width = 60

            objCol = .Columns.Add(GetType(Int32), "Entry No.")
            objCol.Width = 60

            objCol = .Columns.Add(GetType(Int32), "Age")
            objCol.Width = 60

            'Hidden column for sorting by index
            objCol = .Columns.Add()
            ' Column 7, HandicapIndexRaw, holds the numeric index because the visible H.I. column
            ' is display text that need not be numeric.
            objCol.DataType = GetType(Single)
            objCol.Visible = False

            ' Column 8, HandicapHoles, is used by the handicap index sort.
            objCol = .Columns.Add(GetType(Boolean))
            objCol.Visible = False

            ' Column 9, TPPID, is 0 until the row is saved to the tournament.
            objCol = .Columns.Add(GetType(Int32))
            objCol.Visible = False
            'Hidden column for GARMEREX Player Information row index
            objCol = .Columns.Add(GetType(Int32))
            objCol.Visible = False


        End With
    End Sub

    ''' <summary>
    ''' Builds the same lazy GARMEREX-number hash as PopulateGridWeb, and does nothing when the hash
    ''' already exists.
    ''' </summary>
    Private Sub BuildPlayerFindHash()
        'This is to optimize to not search repeatedly for a player in the 
        '  tournament player list.  We will create a hash (collection) of all players and the
        '  tournament player object but only create it when the first instance needs it.  Then
        '  for the remaining instances search the hash (microsoft claims this should be much
        '  faster.
        Dim nGARMEREXNumber As Int32
        Dim objPlayer As CTournamentPlayer

        If m_objFind Is Nothing Then
            m_objFind = New Collections.Hashtable
            For Each objPlayer In m_objPlayers
                nGARMEREXNumber = objPlayer.Player.GARMEREXNumber
                ' Players with a GARMEREX number of 0 or less are left out, so lookups for them
                ' return Nothing. Two players with the same positive number would make
                ' Hashtable.Add throw ArgumentException.
                If nGARMEREXNumber > 0 Then
                    m_objFind.Add(nGARMEREXNumber, objPlayer)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds one grid row, in enum column order, from a tournament player. nIndex fills both
    ''' PlayerID and ArrayIndex, so passing -1 marks a row with no downloaded member row. Zero
    ''' GARMEREX or local numbers become Nothing so the cells show blank.
    ''' </summary>
    Private Function PopulateGridSelected(ByVal objPlayer As CTournamentPlayer, ByVal nIndex As Int32) As Object()
        'Nearly all of the logic in PopulateGrid has been moved here so we can call it
        '   when saving
        Dim dIndex As Decimal
        Dim nSel As Int32
        Dim objItem(Me.gsPlayer.Columns.Count - 1) As Object
        Dim szIndex As String

        With objPlayer
            dIndex = .HandicapIndex
            szIndex = HandicapIndexFormat(dIndex, Nothing)
            objItem(GARMEREXGridColumns.PlayerID) = nIndex
            objItem(GARMEREXGridColumns.Name) = .NameFull()
            nSel = .Player.GarmerexNumber
            If nSel = 0 Then
                objItem(GARMEREXGridColumns.GARMEREXNumber) = Nothing
            Else
                objItem(GARMEREXGridColumns.GARMEREXNumber) = nSel
            End If
            nSel = .Player.LocalNumber
            If nSel = 0 Then
                objItem(GARMEREXGridColumns.LocalNumber) = Nothing
            Else
                objItem(GARMEREXGridColumns.LocalNumber) = nSel
            End If
            objItem(GARMEREXGridColumns.HandicapIndex) = szIndex
            objItem(GARMEREXGridColumns.HandicapIndexRaw) = dIndex
            objItem(GARMEREXGridColumns.EntryNumber) = .EntryNumber()
            objItem(GARMEREXGridColumns.Age) = .Age()
            objItem(GARMEREXGridColumns.ArrayIndex) = nIndex
            objItem(GARMEREXGridColumns.TPPID) = .TournamentPlayerID
            objItem(GARMEREXGridColumns.HandicapHoles) = False
        End With
        PopulateGridSelected = objItem
    End Function

    ''' <summary>
    ''' Copies the row into column nRowSelected of the two-dimensional array and then grows the
    ''' second dimension by one, so the array always has one spare trailing row. ReDim Preserve can
    ''' only resize the last dimension, which is why rows run along the second dimension. For
    ''' example, after three players nRowSelected is 3 and the bounds are (10, 3).
    ''' </summary>
    Private Sub PopulateGridRowExisting(ByVal objPlayer As CTournamentPlayer, ByRef nRowSelected As Int32, ByVal nArrayIndex As Int32, ByRef objItemSelected(,) As Object)
        Dim objItemTemp() As Object
        Dim nCol As Int32


        'Add players already in tournament to the current selection list.
        'This just means that we have to copy the array from PopulateGridSelected to a row in objItemSelected (the current selection array)
        objItemTemp = PopulateGridSelected(objPlayer, nArrayIndex)
        For nCol = 0 To objItemTemp.Length - 1
            objItemSelected(nCol, nRowSelected) = objItemTemp(nCol)
        Next
        nRowSelected += 1

        'Resize array to add another row
        ReDim Preserve objItemSelected(objItemSelected.GetUpperBound(0), nRowSelected)

    End Sub

    ''' <summary>
    ''' Fills both grid panes from the downloaded player table and the current tournament players,
    ''' then sorts by name.
    ''' </summary>
    Private Sub PopulateGridWeb()
        Dim dlBirthdate As Date
        Dim dtTable As DataTable
        Dim dIndex As Decimal
        Dim nLocal As Int32
        Dim nAge As Int32
        Dim dGender As TPPGender
        Dim dGenderCheck As TPPGender
        Dim bAddGender As Boolean
        Dim bMember As Boolean
        Dim sIndexDisplay As String
        Dim nGARMEREX As Int32
        Dim nRowAvail As Int32
        Dim nRowSelected As Int32
        Dim garmerexGrid As GARMEREXSelection
        Dim nColMax As Int32
        Dim objItemAvail(,) As Object
        Dim objItemSelected(,) As Object
        Dim objPlayer As CTournamentPlayer
        Dim nRowArray As Integer
        Dim objPlayerTemp As CTournamentPlayer
        Dim dr As DataRow
        Dim nIndexMember2ArrayRow As Integer
        Dim objHash2Member As Collections.Hashtable

        garmerexGrid = Me.gsPlayer
        dtTable = m_objTPP.ClubData.Player()

        ' With no player table the grid is left empty and Redraw is never turned off.
        If dtTable Is Nothing Then Exit Sub
        garmerexGrid.Redraw = False

        nColMax = garmerexGrid.Columns.Count - 1

        ' Both arrays start with one spare row. Rows are counted in nRowAvail and nRowSelected,
        ' and the spare row is trimmed before the arrays are handed to the grid.
        ReDim objItemAvail(nColMax, 0)
        ReDim objItemSelected(nColMax, 0)

        dGenderCheck = m_objTPP.Tournament.Gender
        ' A Mixed tournament accepts members of every gender. Otherwise only members whose gender
        ' equals the tournament's are offered.
        If dGenderCheck = TPPGender.Mixed Then
            bAddGender = True
        Else
            bAddGender = False
        End If

        'Build a player find hash (for speed)
        If m_objFind Is Nothing Then
            m_objFind = New Collections.Hashtable
            For Each objPlayerTemp In m_objPlayers
                nGARMEREX = objPlayerTemp.Player.GARMEREXNumber
                If nGARMEREX > 0 Then
                    m_objFind.Add(nGARMEREX, objPlayerTemp)
                End If
            Next
        End If


        'Set up a hash to map players in the tournament player table to member rows
        '  in the CALSAVIA data table.  Like the player find hash above we do this for
        '  it's speed to prevent looking for the row repeatedly in the member
        '  rows
        objHash2Member = New Collections.Hashtable

        'We have to make a pass through the GARMEREX data to build the AVAILABLE players array selection array
        '  Each time through nRowArray matches up with the row number in dtTable (the CALSAVIA Player table)
        nRowArray = 0
        ' nRowArray counts every data row, including rows that are skipped, so it stays the index
        ' into dtTable.Rows that Save later uses to fetch the member's details.
        For Each dr In dtTable.Rows
            dGender = CClubDataViaWeb.PlayerGender(dr)
            nGARMEREX = CClubDataViaWeb.PlayerGARMEREXNumber(dr)
            ' Every row is mapped regardless of gender, so tournament players of either gender
            ' find their member row. A repeated GARMEREX number in the table would make Add throw.
            objHash2Member.Add(nGARMEREX, nRowArray)

            bMember = bAddGender
            If bMember = False Then
                bMember = (dGender = dGenderCheck)
            End If


            'Members we will include in AVAILABLE, and yet to be added players.
            If bMember = True Then
                ' Indexing a Hashtable with a missing key returns Nothing, so a member who is not
                ' yet a tournament player goes to Available.
                objPlayer = CType(m_objFind(nGARMEREX), CTournamentPlayer)
                'Check to see if player is already in the selected grid.
                If objPlayer Is Nothing Then 'Not in current selection but a member (AVAILABLE)
                    'Calculate age if valid birthdate
                    dlBirthdate = CClubDataViaWeb.PlayerBirthdate(dr)
                    ' 1/1/1900 marks a missing birthdate, which gives an age of 0.
                    If dlBirthdate <> #1/1/1900# Then
                        nAge = CalculateAge(dlBirthdate)
                    Else
                        nAge = 0
                    End If
                    dIndex = CClubDataViaWeb.PlayerHCPIndexRaw(dr)
                    sIndexDisplay = CClubDataViaWeb.PlayerHCPIndexDisplay(dr)

                    ' PlayerID and ArrayIndex both get the data row index. EntryNumber is that
                    ' index plus one, so row 0 shows as entry 1, and TPPID 0 marks the row as not
                    ' saved.
                    objItemAvail(GARMEREXGridColumns.PlayerID, nRowAvail) = nRowArray
                    objItemAvail(GARMEREXGridColumns.Name, nRowAvail) = CClubDataViaWeb.PlayerNameFull(dr)
                    objItemAvail(GARMEREXGridColumns.GARMEREXNumber, nRowAvail) = nGARMEREX
                    nLocal = CClubDataViaWeb.PlayerLocal(dr)
                    objItemAvail(GARMEREXGridColumns.HandicapIndex, nRowAvail) = sIndexDisplay
                    objItemAvail(GARMEREXGridColumns.EntryNumber, nRowAvail) = nRowArray + 1
                    objItemAvail(GARMEREXGridColumns.Age, nRowAvail) = nAge
                    objItemAvail(GARMEREXGridColumns.HandicapIndexRaw, nRowAvail) = dIndex
                    objItemAvail(GARMEREXGridColumns.ArrayIndex, nRowAvail) = nRowArray
                    objItemAvail(GARMEREXGridColumns.TPPID, nRowAvail) = 0
                    objItemAvail(GARMEREXGridColumns.HandicapHoles, nRowAvail) = CClubDataViaWeb.PlayerHoles(dr)
                    objItemAvail(GARMEREXGridColumns.LocalNumber, nRowAvail) = nLocal

                    nRowAvail += 1
                    ReDim Preserve objItemAvail(nColMax, nRowAvail)

                End If
            End If

            nRowArray += 1
        Next

        'Pull the existing tournament players and populate the Selected players array
        For Each objPlayer In m_objPlayers
            nGARMEREX = objPlayer.Player.GARMEREXNumber

            'Maps the GARMEREX number of the member from the tournament players to the associated row in the CALSAVIA data
            nIndexMember2ArrayRow = -1
            If objHash2Member.Contains(nGARMEREX) Then
                nIndexMember2ArrayRow = Convert.ToInt32(objHash2Member.Item(nGARMEREX))
            End If

            PopulateGridRowExisting(objPlayer, nRowSelected, nIndexMember2ArrayRow, objItemSelected)
        Next

        'Load the available choices
        If nRowAvail > 0 Then
            ' Drops the spare trailing row. With 5 available rows the bounds go from (10, 5) to
            ' (10, 4). When nothing is available the array is not added at all.
            ReDim Preserve objItemAvail(nColMax, nRowAvail - 1)
            garmerexGrid.Available.Add(objItemAvail, False)
        End If
        Me.lblAvailableCount.Text = nRowAvail.ToString

        'The row order determines the sort order.  Since we pulled these from the tournament
        'they will already be in sorted order based on when they were entered into the 
        'database.  (See the sql statement which selects the tournament player information)
        If nRowSelected > 0 Then
            ReDim Preserve objItemSelected(nColMax, nRowSelected - 1)
            garmerexGrid.Selected.Add(objItemSelected, False)
            MarkSelectedRows()
        End If
        Me.lblSelectedCount.Text = nRowSelected.ToString

        ' Both panes start sorted ascending by name.
        garmerexGrid.Columns.Sort(GARMEREXSelectionSortFlags.Ascending, GARMEREXGridColumns.Name)
        garmerexGrid.AutoResize = True
        garmerexGrid.Redraw = True

    End Sub 'Private Sub PopulateGridWeb()

    ''' <summary>
    ''' Returns True when finished. Any exception is rethrown after Finally has re-enabled the
    ''' buttons, cleared the progress bar and refreshed the host's tournament display.
    ''' </summary>
    Private Function Save() As Boolean

        Try
            ' The buttons stay disabled for the whole save and are re-enabled in Finally.
            Me.pnlButtons.Enabled = False

            With Me.gsPlayer

                Dim nCountAvail As Int32 = .Available.Count
                Dim nCur As Int32 = 0
                Dim nTPPID As Int32
                Dim objCaddieDefault As TPPCaddieRequest = CTPPPreferences.CaddieRequestDefault
                Dim sMsg As String
                Dim nCountTotal As Int32
                Dim nCountParsed As Int32

                sMsg = "Saving..."
                SetWaitCursor(True)

                ' Progress is the number of rows processed out of both lists together. With 30
                ' available and 10 selected rows, after 12 rows the bar shows 12*100/40 = 30
                ' percent. When both lists are empty neither loop runs, so no division occurs.
                nCountTotal = .Available.Count + .Selected.Count
                SetProgressBar(sMsg, 0)
                Dim objA As SelectionItems
                'Remove existing players from tournament player table that are in AVAILABLE list.
                objA = .Available
                ' An Available row with TPPID > 0 is a tournament player the user moved back. It
                ' is removed by ID and its TPPID reset to 0, so a later Save does not try to
                ' remove it again.
                For nCur = 0 To nCountAvail - 1
                    nTPPID = Convert.ToInt32(objA.Item(nCur, GARMEREXGridColumns.TPPID).ToString())
                    If nTPPID > 0 Then
                        m_objPlayers.Remove(nTPPID, TPPTournamentPlayerFind.ID)
                        objA.Item(nCur, GARMEREXGridColumns.TPPID) = 0
                    End If
                    nCountParsed += 1
                    SetProgressBar(sMsg, CInt((nCountParsed * 100) / nCountTotal))
                Next


                'Add players who are in SELECTED list and not in the tournament player table.
                Dim nIndex As Int32
                ' nCountAvail is reused here to hold the Selected count.
                nCountAvail = .Selected.Count
                Dim szClub As String
                szClub = m_objTPP.ClubData.ClubName
                ' The club name is trimmed only when it is not empty, and is then stored on each
                ' new or updated master player.
                If Not StringEmpty(szClub) Then
                    szClub = szClub.Trim
                End If
                Dim objS As SelectionItems
                Dim dr As DataRow
                Dim dtPlayer As DataTable = m_objTPP.ClubData.Player
                Dim dIndexRaw As Decimal
                Dim dDiffRaw As Decimal
                Dim dIndexRaw2004 As Decimal
                Dim dDiffRaw2004 As Decimal
                Dim nAge As Integer
                Dim nHoles As Integer
                Dim dlBirthdate As Date
                Dim dGender As TPPGender
                Dim nIGNAssoc As Integer
                Dim nGARMEREXNumber As Integer
                Dim nLocalNumber As Integer
                Dim szIGNNumber As String
                Dim sAddress As String
                Dim sCity As String
                Dim sState As String
                Dim sZip As String
                Dim sEmail As String
                Dim szOptional1 As String
                Dim szOptional2 As String
                Dim szOptional3 As String
                Dim szOptional4 As String
                Dim objNames As CSplitNames.NameComponents
                Dim objPlayer As CPlayer
                Dim objTournamentPlayer As CTournamentPlayer
                Dim nArray As Int32

                If m_objSplit Is Nothing Then
                    m_objSplit = New CSplitNames
                End If

                objS = .Selected
                For nIndex = 0 To nCountAvail - 1

                    'If TPPID is zero for this element then it is a player not in the table
                    nTPPID = Convert.ToInt32(objS.Item(nIndex, GARMEREXGridColumns.TPPID).ToString())
                    ' Rows with a non-zero TPPID are already tournament players and are only
                    ' counted for progress.
                    If nTPPID = 0 Then
                        'While this is an array index it also is the actual row (entry number)
                        nArray = Convert.ToInt32(objS.Item(nIndex, GARMEREXGridColumns.ArrayIndex).ToString())
                        dr = dtPlayer.Rows(nArray)

                        nGARMEREXNumber = CClubDataViaWeb.PlayerGARMEREXNumber(dr)
                        nLocalNumber = CClubDataViaWeb.PlayerLocal(dr)
                        ' An existing master player with this GARMEREX number is updated.
                        ' Otherwise a new one is created below.
                        objPlayer = m_objMasterPlayers.Find(nGARMEREXNumber, TPPPlayerFindMethod.GARMEREXNumber)

                        ' Gender for the record is read from the row's "Gender" column through
                        ' ConvertGender.
                        dGender = ConvertGender(dr.Item("Gender").ToString())
                        dlBirthdate = CClubDataViaWeb.PlayerBirthdate(dr)
                        nIGNAssoc = CClubDataViaWeb.PlayerIGNAssociation(dr)
                        szIGNNumber = CClubDataViaWeb.PlayerIGNNumber(dr)
                        sAddress = CClubDataViaWeb.PlayerAddress(dr)
                        sCity = CClubDataViaWeb.PlayerCity(dr)
                        sState = CClubDataViaWeb.PlayerState(dr)
                        sZip = CClubDataViaWeb.PlayerZip(dr)
                        sEmail = CClubDataViaWeb.PlayerEmail(dr)
                        szOptional1 = CClubDataViaWeb.PlayerOptional(dr, 1)
                        szOptional2 = CClubDataViaWeb.PlayerOptional(dr, 2)
                        szOptional3 = CClubDataViaWeb.PlayerOptional(dr, 3)
                        szOptional4 = CClubDataViaWeb.PlayerOptional(dr, 4)
                        objNames = m_objSplit.GetNameComponents(CClubDataViaWeb.PlayerNameFull(dr), True)
                        ' A new master player is created as a member and an amateur, with the
                        ' downloaded name, numbers, address, birthdate, club and optional fields.
                        If objPlayer Is Nothing Then
                            objPlayer = m_objMasterPlayers.Add(objNames.Prefix, objNames.FirstName, objNames.MiddleName, _
                                objNames.LastName, objNames.Suffix, dGender, True, 0, nGARMEREXNumber, nLocalNumber, _
                                New CAddress(sAddress, sCity, sState, sZip, Nothing, Nothing, sEmail), dlBirthdate, TPPPro.Amateur, objCaddieDefault, Nothing, _
                                szClub, Nothing, nIGNAssoc, szIGNNumber, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, szOptional1, szOptional2, _
                                szOptional3, szOptional4)
                        Else
                            With objPlayer
                                ' An existing player without an address gets one first, so the
                                ' nested With block has an object to update.
                                If .Address Is Nothing Then .Address = New CAddress(sAddress, sCity, sState, sZip, Nothing, Nothing, sEmail)
                                With .Address
                                    .City = sCity
                                    .State = sState
                                    .Zip = sZip
                                    .Email = sEmail
                                    .Address = sAddress
                                    .Update()
                                End With
                                ' An existing master record is overwritten with the downloaded
                                ' values and marked as a member before Update is called.
                                .Prefix = objNames.Prefix
                                .FirstName = objNames.FirstName
                                .MiddleName = objNames.MiddleName
                                .LastName = objNames.LastName
                                .Suffix = objNames.Suffix
                                .Gender = dGender
                                .Member = True
                                .GARMEREXNumber = nGARMEREXNumber
                                .LocalNumber = nLocalNumber
                                .Birthdate = dlBirthdate
                                .ClubName = szClub
                                .IGNAssociation = nIGNAssoc
                                .IGNNumber = szIGNNumber
                                .OptionalField(1) = szOptional1
                                .OptionalField(2) = szOptional2
                                .OptionalField(3) = szOptional3
                                .OptionalField(4) = szOptional4
                                .Update()
                            End With
                        End If

                        'Handle birthdate not set
                        If objPlayer.Birthdate = #1/1/1900# Then
                            nAge = 0
                        Else
                            nAge = CalculateAge(objPlayer.Birthdate)
                        End If

                        dIndexRaw = CClubDataViaWeb.PlayerHCPIndexRaw(dr)
                        dDiffRaw = CClubDataViaWeb.PlayerHCPDiff(dr)
                        nHoles = CClubDataViaWeb.PlayerHoles(dr)
                        ' A 9-hole player's raw index and differential become the "2004" values
                        ' and are converted up to 18-hole values for the main fields. Otherwise
                        ' the 18-hole values are kept and converted down for the "2004" fields.
                        If nHoles = 9 Then
                            dIndexRaw2004 = dIndexRaw
                            dDiffRaw2004 = dDiffRaw
                            dIndexRaw = HandicapIndex9to18(dIndexRaw)
                            dDiffRaw = TotalDifferential9to18(dDiffRaw)
                        Else
                            dIndexRaw2004 = TotalDifferential18To9(dIndexRaw)
                            dDiffRaw2004 = TotalDifferential18To9(dDiffRaw)
                        End If
                        ' The new tournament player gets both sets of handicap values and the
                        ' computed age.
                        objTournamentPlayer = m_objPlayers.Add(objPlayer, Nothing, Nothing, Nothing, Nothing, Nothing, 0, dIndexRaw, dIndexRaw2004, dDiffRaw, _
                            dDiffRaw2004, 999D, False, False, nAge, TPPPro._Parent, objCaddieDefault, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing)

                        ' Writing the new ID back means later saves skip this row, and moving it
                        ' back to Available will remove it from the tournament.
                        objS(nIndex, GARMEREXGridColumns.TPPID) = objTournamentPlayer.TournamentPlayerID
                    End If
                    nCountParsed += 1
                    SetProgressBar(sMsg, CInt((nCountParsed * 100) / nCountTotal))
                Next
            End With

            Return (True)
        Catch ex As System.Exception
            Throw ex
        Finally
            Me.pnlButtons.Enabled = True
            SetProgressBar(Nothing, 0)
            m_objTPP.Host.SetupTournamentDisplay()
            SetWaitCursor(False)
        End Try
    End Function 'Private Function Save() As Boolean

    ''' <summary>
    ''' Column 10 is GARMEREXGridColumns.ArrayIndex; -1 means the player has no row in the
    ''' downloaded member data.
    ''' </summary>
    Private Sub MarkSelectedRows()
        'Marks the rows in the SELECTED area that have no row in the member data as yellow.

        Me.gsPlayer.Redraw = False

        Dim nArray As Int32
        Dim objItem As GARMEREX.Infrastructure.Controls.Grid.SelectionItem
        ' Only rows whose ArrayIndex is -1 are recolored here. Other rows keep their current
        ' color.
        For Each objItem In Me.gsPlayer.Selected
            nArray = Convert.ToInt32(objItem.Item(10))
            If nArray = -1 Then
                objItem.BackColor = System.Drawing.Color.Yellow
            End If
        Next

        Me.gsPlayer.Redraw = True
    End Sub

    ''' <summary>
    ''' Removes Available rows with an ArrayIndex of -1, such as guests moved out of Selected,
    ''' because they have no member row to be re-added from. The index advances only when a row is
    ''' kept, since Remove shifts later rows down. For example, rows [-1, 4, -1] lose index 0, then
    ''' keep the row with 4, then lose the new index 1, leaving one row.
    ''' </summary>
    Private Sub RemoveNonMembersFromLeft()
        Dim nR As Int32
        Dim nArray As Int32
        Dim objSelect As SelectionItems

        objSelect = Me.gsPlayer.Available
        nR = 0
        While nR < objSelect.Count
            nArray = -1
            nArray = Convert.ToInt32(objSelect.Item(nR, GARMEREXGridColumns.ArrayIndex))

            If nArray = -1 Then
                objSelect.Remove(nR)
            Else
                nR += 1
            End If
        End While
    End Sub

    ''' <summary>
    ''' Refreshes both count labels from the grid's current row counts.
    ''' </summary>
    Private Sub SetCounts()
        Me.lblAvailableCount.Text = Me.gsPlayer.Available.Count.ToString
        Me.lblSelectedCount.Text = Me.gsPlayer.Selected.Count.ToString
    End Sub
#End Region

#Region " Event Handlers (Grid) "
    ''' <summary>
    ''' Columns 0 and 1 are skipped by the loop, so their visibility is left unchanged. Every other
    ''' column, hidden ones included, is made visible only when it is the chosen one. The view is
    ''' then sorted ascending on the chosen column.
    ''' </summary>
    Private Sub cboShow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboShow.SelectedIndexChanged
        Dim nCol As Int32
        Dim nColShow As GARMEREXGridColumns
        Dim nColLoop As GARMEREXGridColumns

        nColShow = CType([Enum].Parse(GetType(GARMEREXGridColumns), cboShow.Value), GARMEREXGridColumns)
        With Me.gsPlayer
            For nCol = 0 To .Columns.Count - 1
                nColLoop = CType(nCol, GARMEREXGridColumns)
                'Columns 0 and 1 are always visible
                If nColLoop <> GARMEREXGridColumns.PlayerID AndAlso nColLoop <> GARMEREXGridColumns.Name Then
                    If nColLoop = nColShow Then
                        .Columns.Visible(nCol) = True
                    Else
                        .Columns.Visible(nCol) = False
                    End If
                End If
            Next
        End With
        ' Handicap index is sorted with a comparer that uses the raw value and holes columns,
        ' because the displayed text may not be numeric. Choosing it from the combo always
        ' restarts the sort ascending.
        If nColShow = GARMEREXGridColumns.HandicapIndex Then
            m_bSortAscending = True
            gsPlayer.Columns.Sort(New CGHINSelectionHandicapIndexSort(m_bSortAscending, GARMEREXGridColumns.HandicapIndexRaw, GARMEREXGridColumns.HandicapHoles))
            gsPlayer.Columns.ShowSort(m_bSortAscending, nColShow)
        Else
            gsPlayer.Columns.Sort(GARMEREXSelectionSortFlags.Ascending, nColShow)
        End If
        m_nColLastSort = nColShow    'Update.  If the combo changes this resets the sort
    End Sub


    Private Sub gsPlayer_BeforeSort(ByVal sender As Object, ByVal e As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSortArgs) Handles gsPlayer.BeforeSort
        'IMPORTANT: The algorithm for handicap index sort is slightly different from this since we have to correctly
        '   account for NH or Positives that are not actually numeric in nature.
        Dim nSortCol As GARMEREXGridColumns

        ' For example, clicking H.I. after sorting by Age sorts ascending, and clicking H.I. again
        ' sorts descending.
        nSortCol = CType(e.Col, GARMEREXGridColumns)

        If e.Col = GARMEREXGridColumns.HandicapIndex Then
            If nSortCol <> m_nColLastSort Then
                m_bSortAscending = True
            Else
                m_bSortAscending = Not m_bSortAscending
            End If
            ' The grid's own sort of the display text is cancelled and replaced with the custom
            ' comparer. Other columns fall through to the grid's default sort.
            e.Cancel = True
            gsPlayer.Columns.Sort(New CGHINSelectionHandicapIndexSort(m_bSortAscending, GARMEREXGridColumns.HandicapIndexRaw, GARMEREXGridColumns.HandicapHoles))
            gsPlayer.Columns.ShowSort(m_bSortAscending, GARMEREXGridColumns.HandicapIndex)
        End If
        m_nColLastSort = nSortCol    'Update.  If the combo changes this resets the sort

    End Sub

    Private Sub gsPlayer_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles gsPlayer.Change

        If m_bNoSave = False Then
            'This turns off the repaint until the changes are complete.  There seems to be a bug
            '	when a player is added with no card fee.  It leaves the left row in the grid
            '	and the row fee column is displayed in white.
            Dim tDelay As New System.Windows.Forms.Timer
            ' A one-millisecond Windows Forms timer defers Save until the current Change event has
            ' returned and the grid has finished moving rows. A new timer is created for each
            ' change.
            tDelay.Interval = 1
            AddHandler tDelay.Tick, AddressOf Timer_Tick
            tDelay.Enabled = True
        Else
            ' During cmdOK_Click's own row moves only the counts are refreshed, and nothing is
            ' saved.
            SetCounts()
        End If
    End Sub

    ''' <summary>
    ''' The timer disables, unhooks and disposes itself first, so each timer fires once. If several
    ''' changes start several timers, later Saves find nothing left to do, because each Save writes
    ''' TPPIDs back or resets them.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tDisable As System.Windows.Forms.Timer
        tDisable = CType(sender, System.Windows.Forms.Timer)
        tDisable.Enabled = False
        RemoveHandler tDisable.Tick, AddressOf Timer_Tick
        tDisable.Dispose()
        ' After saving, non-member rows are cleared from Available and the yellow marking and
        ' counts are refreshed to match the new grid contents.
        Save()
        RemoveNonMembersFromLeft()
        MarkSelectedRows()
        SetCounts()
    End Sub
#End Region

    ''' <summary>
    ''' Asks the host to add a guest to the tournament players. If the guest's GARMEREX number
    ''' matches an Available row, only that row is selected and moved. Otherwise a new Selected row
    ''' with ArrayIndex -1 is added and then marked yellow.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim objTournamentPlayer As CTournamentPlayer
        Dim nIndexMember As Int32
        Dim objItem As GARMEREX.Infrastructure.Controls.Grid.SelectionItem

        objTournamentPlayer = CType(m_objTPP.Host().AddGuest(m_objPlayers), CTournamentPlayer)

        If Not objTournamentPlayer Is Nothing Then
            With objTournamentPlayer
                ' Column 2 is GARMEREXGridColumns.GARMEREXNumber.
                nIndexMember = gsPlayer.Available.Find(.Player.GARMEREXNumber.ToString, 2)     'Find by GARMEREX Number

                gsPlayer.Redraw = False
                ' Suppresses the Save that gsPlayer_Change would otherwise schedule for these row
                ' moves.
                m_bNoSave = True
                If nIndexMember >= 0 Then
                    'Found in member list AND AVAILABLE list
                    For Each objItem In gsPlayer.Available
                        objItem.Selected = (objItem.Index = nIndexMember)
                    Next
                    gsPlayer.MoveToSelected(False)
                Else
                    'Not in the AVAILABLE list
                    For Each objItem In gsPlayer.Available
                        objItem.Selected = False
                    Next
                    ' The -1 index marks the guest as having no downloaded member row, so
                    ' MarkSelectedRows colors it and RemoveNonMembersFromLeft drops it if it is
                    ' moved back.
                    objItem = gsPlayer.Selected.Add(PopulateGridSelected(objTournamentPlayer, -1))
                    objItem.Selected = True
                    gsPlayer.Redraw = True
                    gsPlayer.Selected.SelectRow(objItem.Index)
                End If
                MarkSelectedRows()
                m_bNoSave = False
                gsPlayer.Redraw = True

            End With
        End If
    End Sub

    ''' <summary>
    ''' Closing raises the Closed event, which re-enables the host menu.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The host's player, team and flight menu is always re-enabled here, even when SetupForm never
    ''' disabled it because no data loaded.
    ''' </summary>
    Private Sub frmTPlayerFromEOWeb_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        m_objTPP.Host.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub
End Class
