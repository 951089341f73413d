' Lets the user enter a member number, looks that golfer up through a handicap inquiry service (or
' reuses a matching tournament player), lists each result in a grid, and on OK adds the looked-up
' golfers to the tournament. SetupForm builds the inquiry object from the club's credentials and
' lays out the grid. AddPlayer feeds both the grid and m_objArrayInquiryList, cmdDelete removes
' from both, and Save walks only that list, so grid rows for existing tournament players are never
' saved again. The host's player/team/flight menu is disabled in SetupForm and re-enabled when the
' form closes.
Option Strict On
Option Explicit On 

Imports GARMEREX.Infrastructure.Inquiry
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.Infrastructure.SplitNames
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

Public Class frmTPlayerFromES

    ''' <summary>
    ''' Member values are used directly as grid column indexes; with no fixed columns, Name is
    ''' column 0 and Exists is column 5.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Name
        GARMEREXNumber
        HandicapIndex
        City
        State
        Exists
    End Enum
    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members (six), or a column index would fall
    ''' outside the grid.
    ''' </summary>
    Private Const mc_nCols As Integer = 6

    ''' <summary>
    ''' Reported through InquiryGolfer's ByRef argument so AddPlayer can tell a golfer who was not
    ''' found (Success with no item) from a failed lookup.
    ''' </summary>
    Private Enum InquiryState
        Success
        LoginError
        WebError
    End Enum
    Private Const mc_szProgress As String = "Saving..."

    ''' <summary>
    ''' Holds one CGHINInquiryItem per golfer fetched from the server and shown in the grid; Save
    ''' adds exactly these, and cmdDelete removes entries by member number.
    ''' </summary>
    Private m_objArrayInquiryList As ArrayList
    Private m_objInquiry As CGHINInquiry
    Private m_objTPP As TPPInterfaceES
    ''' <summary>
    ''' Created on the first server lookup, reused for later ones, and disposed when the form
    ''' closes.
    ''' </summary>
    Private m_objConnect As CInternetConnection

    Public Sub New(ByVal objTPP As TPPInterfaceES)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objTPP)
    End Sub

#Region "Setup"
    ''' <summary>
    ''' The combo must be loaded with the enum names before LoadPreferences, so that a saved
    ''' selection can be restored into it.
    ''' </summary>
    Public Sub SetupForm(ByVal objTPP As TPPInterfaceES)
        SetWaitCursor(True)
        m_objTPP = objTPP
        m_objTPP.Host().SetupPlayerTeamFlightMenu(False, False, False, False)

        m_objArrayInquiryList = New ArrayList

        Dim objClub As CClubNumber = m_objTPP.TPPEngine().ClubNumber()
        m_objInquiry = New CGHINInquiry(objClub.AssociationNumber1, objClub.ClubNumber1, objClub.Password)

        cboReconcile.LoadFromEnum(GetType(InquiryMultipleSelector), False)
        m_objTPP.Host().LoadPreferences(Me)
        ' When no preference was restored, the second entry becomes the default reconcile method.
        If cboReconcile.SelectedIndex = -1 Then
            cboReconcile.SelectedIndex = 1
        End If
        SetupGrid()

        SetWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Leaves one header row and no data rows; the Name column gets no fixed width and is sized by
    ''' SizeOneColumn here and on every grid resize.
    ''' </summary>
    Private Sub SetupGrid()
        With grdAdded
            .Redraw = False

            .Rows.Fixed = 1
            .Rows.Count = 1
            .Cols.Fixed = 0
            .Cols.Count = mc_nCols
            .ExtendLastCol = True

            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowEditing = False
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
            .ShowSort = True

            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row

            With .Styles.Focus
                .BackColor = Color.FromKnownColor(KnownColor.Highlight)
                .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End With

            With .Cols(GARMEREXGridColumns.GARMEREXNumber)
                .DataType = GetType(Integer)
                .Caption = "GARMEREX No."
                .Width = 70
            End With

            With .Cols(GARMEREXGridColumns.HandicapIndex)
                .DataType = GetType(String)
                .Caption = "H.I."
                .Width = 50
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
            End With

            ' Checked when the row came from a player already in the tournament, i.e. AddRowToGrid
            ' received a TournamentPlayerID above zero.
            With .Cols(GARMEREXGridColumns.Exists)
                .DataType = GetType(Boolean)
                .Visible = True
                .Caption = "Exists"
                .Width = 40
            End With

            With .Cols(GARMEREXGridColumns.City)
                .DataType = GetType(String)
                .Caption = "City"
                .Width = 120
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.State)
                .DataType = GetType(String)
                .Width = 70
                .Caption = "State"
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Name)
                .DataType = GetType(String)
                .Caption = "Name"
                .Style.WordWrap = True
            End With

            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdAdded, GARMEREXGridColumns.Name)
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Appends one row; the old row count is the new row's index, e.g. with only the header (count
    ''' 1) the row lands at index 1 and the count becomes 2. Passing 0 for nTPPID leaves Exists
    ''' unchecked.
    ''' </summary>
    Private Sub AddRowToGrid(ByVal szName As String, ByVal nGARMEREX As Integer, ByVal decIndex As Decimal, ByVal szSuffix As String, ByVal szCity As String, ByVal szState As String, ByVal nTPPID As Integer)
        With grdAdded
            Dim nRow As Integer = .Rows.Count
            .Rows.Count += 1

            .Item(nRow, GARMEREXGridColumns.Name) = szName
            .Item(nRow, GARMEREXGridColumns.GARMEREXNumber) = nGARMEREX
            .Item(nRow, GARMEREXGridColumns.Exists) = (nTPPID > 0)
            .Item(nRow, GARMEREXGridColumns.City) = szCity
            .Item(nRow, GARMEREXGridColumns.State) = szState
            .Item(nRow, GARMEREXGridColumns.HandicapIndex) = GARMEREX.Infrastructure.Utilities.General.HandicapIndexFormat(decIndex, szSuffix)
        End With
    End Sub

    ''' <summary>
    ''' Parses the combo's value as an InquiryMultipleSelector member name; Enum.Parse throws if the
    ''' text matches no member.
    ''' </summary>
    Private Function GetReconcileMethod() As InquiryMultipleSelector
        Return CType([Enum].Parse(GetType(InquiryMultipleSelector), cboReconcile.Value), InquiryMultipleSelector)
    End Function

    ''' <summary>
    ''' Returns DateTime's default value (1/1/0001) when the date control is empty.
    ''' </summary>
    Private Function GetRevisionDate() As DateTime
        Dim RevDate As DateTime
        If Not dteRevDate.ValueIsDbNull Then _
            RevDate = Convert.ToDateTime(dteRevDate.Value)

        Return RevDate
    End Function
#End Region

#Region "Processing"
    ''' <summary>
    ''' Sends a one-element array through the multi-golfer call and returns the first item, or
    ''' Nothing on login failure, web error, an empty result list or a non-OK status. Return paths
    ''' that never assign the function name also yield Nothing.
    ''' </summary>
    Private Function InquiryGolfer(ByVal nGARMEREX As Integer, ByRef nInquiryState As InquiryState) As CGHINInquiryItem
        nInquiryState = InquiryState.Success
        Try
            Dim arrGARMEREX(0) As Integer
            arrGARMEREX(0) = nGARMEREX

            Dim objResult As CGHINInquiryResult = m_objInquiry.MultipleGolfers(arrGARMEREX, GetReconcileMethod(), GetRevisionDate())
            If objResult.LoginOK Then
                If objResult.InquiryList.Count > 0 Then
                    InquiryGolfer = objResult.InquiryList(0)
                    ' A golfer returned with a non-OK status counts as not found; the state stays
                    ' Success, so AddPlayer reports the number as not existing.
                    If InquiryGolfer.Status <> CGHINInquiryItem.GolferStatus.OK Then _
                        Return Nothing
                End If
            Else
                nInquiryState = InquiryState.LoginError
                MessageBox.Show(objResult.LoginFailureMessage, m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch eWeb As Net.WebException
            nInquiryState = InquiryState.WebError
            MessageBox.Show("The inquiry failed because a connection to the internet was not present.  Please connect to the internet and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Checks three sources in order: the grid (so a number is never listed twice), then the
    ''' current tournament players (no network needed), and only then the server.
    ''' </summary>
    Private Sub AddPlayer()
        Dim fReturn As Boolean

        Dim ConnectMethod As GARMEREXConnectionMethod = modInterfaceES.ConnectMethod()
        Dim szConnect As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetDUNConnection)

        ' This connection method is rejected before any lookup or connection attempt.
        If ConnectMethod = GARMEREXConnectionMethod.ATT Then
            MessageBox.Show("This function requires an existing LAN or dial-up networking connection.  AT&T Dialer is not supported for this feature.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim nGARMEREX, nRow As Integer
        Dim nState As InquiryState
        Dim objInquiry As CGHINInquiryItem
        Dim objTP As CTournamentPlayer
        Dim objTPs As CTournamentPlayers

        objTPs = m_objTPP.Tournament().Players()

        If Not txtValue.Text Is Nothing AndAlso txtValue.Text.Length > 0 Then
            ' The text must be a whole number; Integer.Parse throws otherwise.
            nGARMEREX = Integer.Parse(txtValue.Text)

            'First serach the grid for the player we are looking for
            nRow = grdAdded.FindRow(nGARMEREX.ToString(), grdAdded.Rows.Fixed, CType(GARMEREXGridColumns.GARMEREXNumber, Integer), False, True, False)
            ' The search starts at the first data row in the number column; a match is just
            ' selected again and nothing is added.
            If nRow > -1 Then
                fReturn = True
            Else

                'Now search the already selected players
                objTP = objTPs.Find(nGARMEREX, TPPTournamentPlayerFind.GARMEREXNumber)
                ' nState keeps its default Success unless the lookup or connection sets it, and
                ' that value picks the final message.
                If objTP Is Nothing Then
                    fReturn = False

                    'Do the Inquiry
                    SetWaitCursor(True)
                    If m_objConnect Is Nothing Then
                        m_objConnect = New CInternetConnection(ConnectMethod, szConnect)
                    End If

                    ' A failed connection check sets WebError, which also suppresses the "does not
                    ' exist" message below.
                    If m_objConnect.CheckConnection() Then
                        objInquiry = InquiryGolfer(nGARMEREX, nState)
                        If Not objInquiry Is Nothing Then
                            AddRowToGrid(GARMEREX.TPP.BusinessLayer.CPlayer.BuildNameFull(Nothing, objInquiry.FirstName, Nothing, objInquiry.LastName, Nothing), nGARMEREX, objInquiry.HandicapIndex, objInquiry.HandicapIndexSuffix, objInquiry.City, objInquiry.State, 0)
                            nRow = grdAdded.Rows.Count - 1
                            m_objArrayInquiryList.Add(objInquiry)
                            fReturn = True
                        ElseIf nState = InquiryState.WebError Then
                            MessageBox.Show("A connection to the GARMEREX Server could not be established.  Please check your internet connection and try again later.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    Else
                        nState = InquiryState.WebError
                        MessageBox.Show("A connection to the internet could not be established.  Please try again later.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    SetWaitCursor(False)

                Else
                    ' An existing tournament player is shown with its TournamentPlayerID so Exists
                    ' is checked, but it is not put into the inquiry list, so Save leaves it
                    ' untouched.
                    With objTP
                        Dim Address As CAddress = .Player.Address
                        Dim szCity As String
                        Dim szState As String
                        ' Both assignments after Then belong to the single-line If; without an
                        ' address, city and state stay Nothing.
                        If Not Address Is Nothing Then szCity = Address.City : szState = Address.State
                        AddRowToGrid(.NameFull(), .Player.GARMEREXNumber, .HandicapIndex, Nothing, szCity, szState, .TournamentPlayerID)
                        fReturn = True
                    End With
                    'Find where it is for displaying purposes
                    nRow = grdAdded.Rows.Count - 1
                End If
            End If

            ' On success the entry box is cleared and the row is selected and scrolled to the top.
            ' On failure the not-found message appears only when no login or web error was already
            ' reported.
            If fReturn Then
                txtValue.Text = Nothing
                grdAdded.Row = nRow : grdAdded.TopRow = nRow
            ElseIf nState = InquiryState.Success Then
                MessageBox.Show(String.Format("GARMEREX Number {0} does not exist on the GARMEREX Server.  Please try another GARMEREX Number and try again.", nGARMEREX), m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            txtValue.Focus()
        End If
    End Sub

    ''' <summary>
    ''' For each fetched golfer not yet in the tournament, reuses the engine's player record with
    ''' the same member number or creates one, adds a tournament player, and stores the handicap
    ''' index. The progress bar runs from 0 to 100 and is reset afterwards.
    ''' </summary>
    Private Function Save() As Boolean
        SetWaitCursor(True)
        m_objTPP.SetProgressBar(mc_szProgress, 0)
        Dim decHandicapIndex, decDifferential As Decimal
        Dim objRequest, objCaddieDefault As TPPCaddieRequest
        Dim nTotal As Integer
        Dim nGender As TPPGender
        Dim nCurrent As Integer
        Dim objAddress As GARMEREX.TPP.BusinessLayer.CAddress
        Dim objPlayer As GARMEREX.TPP.BusinessLayer.CPlayer
        Dim objPlayers As GARMEREX.TPP.BusinessLayer.CPlayers
        Dim objTR As CTournamentRound
        Dim SplitNames As CSplitNames
        Dim objTournamentPlayer As GARMEREX.TPP.BusinessLayer.CTournamentPlayer

        Dim objTournamentPlayers As GARMEREX.TPP.BusinessLayer.CTournamentPlayers = m_objTPP.Tournament.Players()
        objPlayers = m_objTPP.TPPEngine().Players()
        objTR = m_objTPP.Tournament().Rounds.Find(1, TPPTournamentRoundFind.Round)
        nTotal = m_objArrayInquiryList.Count

        objCaddieDefault = CTPPPreferences.CaddieRequestDefault()
        SplitNames = New CSplitNames

        'Save the players to the database
        For Each objInquiry As CGHINInquiryItem In m_objArrayInquiryList
            Dim objCurrentInquiry As CGHINInquiryItem = objInquiry
            objTournamentPlayer = objTournamentPlayers.Find(objCurrentInquiry.GARMEREXNumber, TPPTournamentPlayerFind.GARMEREXNumber)
            If objTournamentPlayer Is Nothing Then
                objPlayer = objPlayers.Find(objCurrentInquiry.GARMEREXNumber, TPPPlayerFindMethod.GARMEREXNumber)
                If objPlayer Is Nothing Then
                    ' Any gender other than Male is stored as Female.
                    If objCurrentInquiry.Gender = InquiryGender.Male Then
                        nGender = TPPGender.Male
                    Else
                        nGender = TPPGender.Female
                    End If

                    objAddress = New CAddress(GARMEREX.Infrastructure.Utilities.General.ToProperCase(objCurrentInquiry.Address), GARMEREX.Infrastructure.Utilities.General.ToProperCase(objCurrentInquiry.City), GARMEREX.Infrastructure.Utilities.General.ToProperCase(objCurrentInquiry.State), GARMEREX.Infrastructure.Utilities.General.ToProperCase(objCurrentInquiry.Zip), vbNullString, vbNullString, vbNullString)
                    ' The name is rebuilt as "Last, First" so the splitter can separate prefix,
                    ' first, middle, last and suffix.
                    Dim objName As CSplitNames.NameComponents = _
                        SplitNames.GetNameComponents(String.Format("{0}, {1}", objCurrentInquiry.LastName, objCurrentInquiry.FirstName), True)

                    ' A default of _Parent is stored as Walk on the new player record, while the
                    ' tournament player below receives the default unchanged.
                    If objCaddieDefault = TPPCaddieRequest._Parent Then
                        objRequest = TPPCaddieRequest.Walk
                    Else
                        objRequest = objCaddieDefault
                    End If
                    objPlayer = objPlayers.Add(objName.Prefix, objName.FirstName, objName.MiddleName, objName.LastName, objName.Suffix, nGender, False, Nothing, objCurrentInquiry.GARMEREXNumber, Nothing, objAddress, #12/31/1899#, Nothing, objRequest, Nothing, objInquiry.Club, Nothing, 0, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
                End If
                objTournamentPlayer = objTournamentPlayers.Add(objPlayer, Nothing, Nothing, Nothing, Nothing, Nothing, 0, 999D, 999D, 9999D, 9999D, 999D, False, False, 0, TPPPro._Parent, objCaddieDefault, Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing)
                decHandicapIndex = objCurrentInquiry.HandicapIndex
                decDifferential = objCurrentInquiry.Differential
                ' Nine-hole index and differential are converted to eighteen-hole values before
                ' they are stored.
                If objCurrentInquiry.Holes = InquiryHoles.Holes9 Then
                    decHandicapIndex = GARMEREX.Infrastructure.Utilities.General.HandicapIndex9to18(decHandicapIndex)
                    decDifferential = GARMEREX.Infrastructure.Utilities.General.TotalDifferential9to18(decDifferential)
                End If
                objTournamentPlayer.UpdateHandicapIndex(decHandicapIndex, decDifferential, False, 999, objTR, True)
            End If
            nCurrent += 1
            ' Integer division: with three items the bar shows 33, 66 and 100. An empty list never
            ' enters the loop, so nTotal is never zero here.
            m_objTPP.SetProgressBar(mc_szProgress, (nCurrent * 100) \ nTotal)
        Next
        m_objTPP.Host.SetupTournamentDisplay()
        m_objTPP.SetProgressBar(Nothing, 0)
        SetWaitCursor(False)
        ' The only return value is True, so cmdOK saves preferences and closes after every save
        ' that does not throw.
        Return True
    End Function
#End Region

#Region "Form Events"
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        If Not txtValue.Text Is Nothing AndAlso txtValue.Text.Length > 0 Then
            AddPlayer()
        End If
    End Sub

    ''' <summary>
    ''' Preferences, including the reconcile selection, are saved only when OK completes the save.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Save() Then
            m_objTPP.Host.SavePreferences(Me, Nothing, Nothing)
            DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub grdAdded_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdAdded.Resize
        GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdAdded, GARMEREXGridColumns.Name)
    End Sub

    ''' <summary>
    ''' Releases the connection and re-enables the menu items that SetupForm disabled.
    ''' </summary>
    Private Sub frmTPlayerFromES_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        If Not m_objConnect Is Nothing Then m_objConnect.Dispose()
        m_objConnect = Nothing
        m_objTPP.Host().SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        ' Only a data row can be deleted; the header row sits below Rows.Fixed.
        If grdAdded.Row >= grdAdded.Rows.Fixed Then
            If MessageBox.Show(String.Format("Would you like to delete {0} from the list to be added?", grdAdded.Item(grdAdded.Row, GARMEREXGridColumns.Name)), m_objTPP.Host().ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim nGARMEREX As Integer = CInt(grdAdded.Item(grdAdded.Row, GARMEREXGridColumns.GARMEREXNumber))
                ' Walks backwards so RemoveAt does not shift unvisited entries, removing every
                ' entry with that number. A row for an existing tournament player matches none and
                ' is only removed from the grid.
                For nIndex As Integer = m_objArrayInquiryList.Count - 1 To 0 Step -1
                    If CType(m_objArrayInquiryList(nIndex), CGHINInquiryItem).GARMEREXNumber = nGARMEREX Then m_objArrayInquiryList.RemoveAt(nIndex)
                Next
                grdAdded.RemoveItem(grdAdded.Row)
            End If
        End If
    End Sub
#End Region

End Class
