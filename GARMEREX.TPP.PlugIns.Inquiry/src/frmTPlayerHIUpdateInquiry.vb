' Lets the user pick tournament golfers who have a positive GARMEREX number, sends those numbers
' to an online handicap inquiry, and writes the accepted handicap indexes into a chosen round. The
' constructor calls SetupForm, which fills the round list, the golfer grid and both combo boxes,
' then applies saved preferences. Changing the method combo calls SelectPlayers, which moves grid
' rows between the available and selected lists. OK runs Inquiry, and the form closes only when it
' returns True. The inquiry's progress events drive the host progress bar only while the request
' runs.
Imports System.ComponentModel
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Inquiry
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.UI
Imports GARMEREX.TPP.Infrastructure

Public Class frmTPlayerHIUpdateInquiry
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Private Variables and Constants "
    ''' <summary>
    ''' Set once in SetupForm and read later by Inquiry when it builds the request and applies the
    ''' results.
    ''' </summary>
    Private m_objPlayers As CTournamentPlayers
    Private m_objRounds As CTournamentRounds
    Private m_objTPP As GARMEREX.TPP.PlugIns.Inquiry.TPPInquiry
    Private m_objClubInfo As GARMEREX.TPP.BusinessLayer.CClubNumber
    ''' <summary>
    ''' Progress caption used only while accepted results are written back to players.
    ''' </summary>
    Private Const mc_szProgress As String = "Updating Handicap Indexes"
#End Region

#Region " Constructors "
    Public Sub New(ByVal objTPP As GARMEREX.TPP.PlugIns.Inquiry.TPPInquiry)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objTPP)
    End Sub
#End Region

#Region " Private Enums / Constants "
    ''' <summary>
    ''' Parsed back from cboMethod.Value in GetInquiryMethod, so the member names must stay
    ''' parseable by Enum.Parse.
    ''' </summary>
    Private Enum InquiryMethod
        <System.ComponentModel.Description("Guests Only")> Guests = 0
        <System.ComponentModel.Description("Members Only")> Members
        <System.ComponentModel.Description("All Golfers")> All
        <System.ComponentModel.Description("Select Golfers Below")> SelectGolfers
    End Enum
    ''' <summary>
    ''' Column indexes into each grid row. The order must match the order in which SetupGrid adds
    ''' the columns.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Name = 0
        GARMEREXNumber
        MemberFlag
        PlayerID
    End Enum
#End Region

#Region " Private Subs and Functions "
    ''' <summary>
    ''' Order matters here. SetupGrid must run before the rows are built, because the row array's
    ''' width comes from the column count. The enum lists must be loaded before LoadPreferences so a
    ''' saved selection can apply. The default selections are only a fallback for when preferences
    ''' set nothing.
    ''' </summary>
    Private Sub SetupForm(ByVal objTPP As GARMEREX.TPP.PlugIns.Inquiry.TPPInquiry)
        SetWaitCursor(True)

        m_objTPP = objTPP
        m_objClubInfo = m_objTPP.TPPEngine.ClubNumber()
        m_objPlayers = m_objTPP.Tournament.Players()
        m_objRounds = m_objTPP.Tournament.Rounds()

        'Load List of Rounds
        Me.cboRound.PopulateRounds(m_objTPP.Tournament, m_objRounds, True, True, True, True, TPPScoringExists.AllRounds, Nothing, False, True)

        'Set up golfer grid
        SetupGrid()

        'Add each golfer into the grid, but for setup speed, don't sort golfers yet.
        Dim intGridColumns As Integer = gsPlayer.Columns.Count
        Const intColIndexMember As Integer = GARMEREXGridColumns.MemberFlag
        Const intColIndexGARMEREX As Integer = GARMEREXGridColumns.GARMEREXNumber
        Const intColIndexPlayerID As Integer = GARMEREXGridColumns.PlayerID
        Dim intTotalGolfers As Integer = 0
        ' Golfers are the last dimension because ReDim Preserve can only resize the last
        ' dimension. For example, 3 eligible golfers end with bounds (3, 2): four columns by three
        ' rows. If no golfer qualifies, the single empty slot is never added to the grid.
        Dim pdaySelection(intGridColumns - 1, intTotalGolfers) As Object
        For Each objTP As CTournamentPlayer In m_objPlayers
            Dim objPlayer As CPlayer = objTP.Player
            ' Players with a zero or negative number are left out and cannot be queried.
            If objPlayer.GARMEREXNumber > 0 Then
                ReDim Preserve pdaySelection(intGridColumns - 1, intTotalGolfers)
                pdaySelection(intColIndexGARMEREX, intTotalGolfers) = objPlayer.GARMEREXNumber
                pdaySelection(GARMEREXGridColumns.Name, intTotalGolfers) = objTP.NameFull
                pdaySelection(intColIndexMember, intTotalGolfers) = objPlayer.Member
                pdaySelection(intColIndexPlayerID, intTotalGolfers) = objTP.TournamentPlayerID
                intTotalGolfers += 1
            End If
        Next
        If intTotalGolfers > 0 Then
            Me.gsPlayer.Available.Add(pdaySelection, False)
            ' Sorted once after the bulk add, instead of row by row, to keep setup fast.
            Me.gsPlayer.Columns.Sort(GARMEREXSelectionSortFlags.Ascending, GARMEREXGridColumns.Name)
        End If

        'Setup combobox.
        cboMethod.LoadFromEnum(GetType(InquiryMethod), False)
        Me.cboReconcile.LoadFromEnum(GetType(InquiryMultipleSelector), False)

        'Load preferences
        m_objTPP.Host.LoadPreferences(Me)

        'Combobox required selection if not set by load preferences
        If cboMethod.SelectedIndex = -1 Then cboMethod.SelectedIndex = 0
        ' The reconcile combo defaults to index 1, while the method combo defaults to index 0.
        If Me.cboReconcile.SelectedIndex = -1 Then Me.cboReconcile.SelectedIndex = 1

        SetWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Three visible columns plus a headerless hidden one, in GARMEREXGridColumns order.
    ''' </summary>
    Private Sub SetupGrid()
        'Add columns to golfer grid
        With gsPlayer.Columns
            Dim objColumn As GARMEREX.Infrastructure.Controls.Grid.SelectionColumn
            objColumn = .Add(GetType(String), "Name")
            objColumn.Width = 175
            objColumn = .Add(GetType(Int32), "GARMEREX No.")
            objColumn.Width = 60
            objColumn = .Add(GetType(Boolean), "Member")
            objColumn.Width = 40
            ' Hidden column at GARMEREXGridColumns.PlayerID, holding TournamentPlayerID.
            objColumn = .Add(GetType(Int32))
            objColumn.Visible = False
        End With
    End Sub

    Private Function GetInquiryMethod() As InquiryMethod
        ' Enum.Parse throws if the combo value is neither a name nor a value of InquiryMethod.
        Return [Enum].Parse(GetType(InquiryMethod), cboMethod.Value)
    End Function

    Private Function GetReconcileMethod() As InquiryMultipleSelector
        Return [Enum].Parse(GetType(InquiryMultipleSelector), Me.cboReconcile.Value)
    End Function

    ''' <summary>
    ''' The grid is editable only in manual mode. Redraw is switched off so bulk moves don't repaint
    ''' row by row.
    ''' </summary>
    Private Sub SelectPlayers()
        Dim eMethod As InquiryMethod = GetInquiryMethod()
        gsPlayer.Enabled = (eMethod = InquiryMethod.SelectGolfers)
        gsPlayer.Redraw = False
        Select Case eMethod
            Case InquiryMethod.All
                'Move all golfers to select for inquiry
                gsPlayer.MoveToSelected(True)

            ' Both lists are reset first, and each row is then flagged from its MemberFlag cell.
            ' The final MoveToSelected(False) relies on those Selected flags.
            Case InquiryMethod.Members, InquiryMethod.Guests
                'Select members or guests
                gsPlayer.MoveToAvailable(True) 'Clear prior selection
                Dim bMember As Boolean = (eMethod = InquiryMethod.Members)
                For Each pdayGolfer As GARMEREX.Infrastructure.Controls.Grid.SelectionItem In gsPlayer.Available
                    If bMember Then
                        pdayGolfer.Selected = Convert.ToBoolean(pdayGolfer(GARMEREXGridColumns.MemberFlag))
                    Else
                        pdayGolfer.Selected = Not Convert.ToBoolean(pdayGolfer(GARMEREXGridColumns.MemberFlag))
                    End If
                Next

                'Move non selected golfers back to available list
                gsPlayer.MoveToSelected(False)

            ' Current lists are kept as they are, so switching from All to this mode leaves
            ' everyone selected for the user to trim.
            Case InquiryMethod.SelectGolfers
                'user has already selected players and we do not need to change anything

        End Select
        gsPlayer.Redraw = True
    End Sub

    ''' <summary>
    ''' Returns False when nobody is selected, when no connection is available, or when the accept
    ''' dialog is not confirmed with OK. Preferences are saved only on the True path.
    ''' </summary>
    Private Function Inquiry() As Boolean
        If gsPlayer.Selected.Count() = 0 Then
            MessageBox.Show("Please select at least one player and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        'Get golfers Ids and Inquiry Date
        Dim intIds(gsPlayer.Selected.Count() - 1) As Integer
        Dim intId As Integer
        For Each pdayPlayer As GARMEREX.Infrastructure.Controls.Grid.SelectionItem In gsPlayer.Selected
            intId = Convert.ToInt32(pdayPlayer(GARMEREXGridColumns.GARMEREXNumber))
            ' Numbers longer than seven digits are cut down by integer division. For example,
            ' 123456789 becomes 12345678 and then 1234567.
            Do While intId > 9999999
                intId \= 10
            Loop
            ' Each trimmed number is stored at the slot given by the row's Index.
            intIds(pdayPlayer.Index) = intId
        Next
        Dim dateRev As Date
        ' When the picker is empty, dateRev keeps the default Date value.
        If Not dteRevDate.ValueIsDbNull Then dateRev = Convert.ToDateTime(dteRevDate.Value)

        'Perform inquiry
        Dim objInquiry As New CGHINInquiry(m_objClubInfo.AssociationNumber1, m_objClubInfo.ClubNumber1, m_objClubInfo.Password)
        Dim objConnect As New CInternetConnection(ConnectMethod, TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetDUNConnection))
        ' If CheckConnection fails, the Else branch disposes the connection, warns the user, and
        ' returns False.
        If objConnect.CheckConnection Then
            Dim objReturn As CGHINInquiryList
            Dim bCancelled As Boolean
            Try 'Perform Inquiry
                ' Handlers are attached just before MultipleGolfers and removed in Finally. The
                ' progress bar is reset on every exit path, including a rethrown exception.
                AddHandler objInquiry.ProgressEnded, AddressOf ProgressBeginEnd
                AddHandler objInquiry.ProgressStarted, AddressOf ProgressBeginEnd
                AddHandler objInquiry.Progress, AddressOf ProgressChanged
                Dim objResult As CGHINInquiryResult = objInquiry.MultipleGolfers(intIds, GetReconcileMethod, dateRev)
                ' On a failed login objReturn stays Nothing, and bCancelled suppresses the later
                ' no-results message.
                If objResult.LoginOK Then
                    objReturn = objResult.InquiryList
                Else
                    MessageBox.Show(objResult.LoginFailureMessage, m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    bCancelled = True
                End If
            Catch ex As System.Net.WebException
                MessageBox.Show("The inquiry failed because a connection to the internet was not present.  Please connect to the internet and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                bCancelled = True
            Catch ex As Exception
                Throw ex
            Finally
                RemoveHandler objInquiry.ProgressEnded, AddressOf ProgressBeginEnd
                RemoveHandler objInquiry.ProgressStarted, AddressOf ProgressBeginEnd
                RemoveHandler objInquiry.Progress, AddressOf ProgressChanged
                objConnect.Dispose()
                objConnect = Nothing
                m_objTPP.SetProgressBar(Nothing, 0)
            End Try

            Dim bOK As Boolean = True
            ' Nothing here means a login failure or a caught exception. An empty list means the
            ' service found no golfers.
            If Not objReturn Is Nothing AndAlso objReturn.Count > 0 Then
                'Get user selection of players to update
                Dim objRound As CTournamentRound = cboRound.GetRound(m_objRounds)
                Dim dlgAccept As New frmTPlayerInquiryAccept(m_objTPP, m_objPlayers, objReturn, objRound)
                ' The accept dialog gets the players, the results and the chosen round. Its result
                ' decides whether anything is written.
                bOK = (SetupModalDialog(dlgAccept, True, Me) = DialogResult.OK)
                ' Lets the form repaint after the dialog closes and before the update loop runs.
                Application.DoEvents()

                If bOK Then
                    'User clicked ok to update HI for selected golfers.
                    Dim intRoundNo As Integer = m_objRounds.IndexOf(objRound.TournamentRoundID)
                    Dim intTotal As Integer = objReturn.Count
                    SetWaitCursor(True)
                    Dim decHI, decSDI As Decimal
                    m_objTPP.SetProgressBar(mc_szProgress, 0)
                    Dim intCount As Integer = 0
                    For Each p As CGHINInquiryItem In objReturn
                        ' Only items with OK status are written and counted. The bar can therefore
                        ' stop short of 100: with 4 items of which 3 are OK, it shows 25, 50, 75.
                        If p.Status = CGHINInquiryItem.GolferStatus.OK Then
                            ' The result is matched back to a tournament player by the GARMEREX
                            ' number the service returned.
                            With m_objPlayers.Find(p.GARMEREXNumber, TPPTournamentPlayerFind.GARMEREXNumber)
                                decHI = p.HandicapIndex
                                decSDI = p.Differential
                                ' Nine-hole results are converted to 18-hole equivalents before
                                ' the update, through HandicapIndex9to18 and
                                ' TotalDifferential9to18.
                                If p.Holes = InquiryHoles.Holes9 Then 'Translate HI and SDI to being after a round. Pass in nine hole record
                                    decHI = HandicapIndex9to18(decHI)
                                    decSDI = TotalDifferential9to18(decSDI)
                                End If
                                .UpdateHandicapIndex(decHI, decSDI, False, 999, objRound, True)
                            End With
                            intCount += 1
                            m_objTPP.SetProgressBar(mc_szProgress, intCount * 100 \ intTotal)
                        End If
                    Next
                End If
            Else
                'No results
                If Not bCancelled Then
                    'Suppress error message if user wrongly id'd the player or when the internet failed
                    'since an error message is shown in both process.
                    MessageBox.Show("The inquiry request did not return any golfers.  Please try again later.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            ' Cleared again here because the Else branch never touches the bar, while the update
            ' loop leaves it at its last percentage.
            m_objTPP.SetProgressBar(Nothing, 0)
            SetWaitCursor(False)
            ' Saving only when bOK keeps the last confirmed choices for the next LoadPreferences.
            If bOK Then
                m_objTPP.Host.SavePreferences(Me, Nothing, Nothing)
            End If
            Return bOK
        Else
            objConnect.Dispose()
            MessageBox.Show("A connection to the internet could not be established.  Please try again later.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
    End Function
#End Region

#Region " Progress "
    ''' <summary>
    ''' Start and end both just clear the bar. ProgressChanged supplies the text and value in
    ''' between.
    ''' </summary>
    Private Sub ProgressBeginEnd(ByVal sender As Object, ByVal e As EventArgs)
        'Begin or end of progress
        m_objTPP.SetProgressBar(Nothing, 0)
    End Sub

    Private Sub ProgressChanged(ByVal sender As Object, ByVal e As CGHINInquiry.InquiryProgress)
        m_objTPP.SetProgressBar(e.Text, e.Value)
    End Sub
#End Region

#Region " Control Events "

    ''' <summary>
    ''' Each method change reapplies the selection to the grid.
    ''' </summary>
    Private Sub cboMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMethod.SelectedIndexChanged
        SelectPlayers()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' On False the form stays open so the user can adjust the selection and retry.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        If Inquiry() Then
            Me.Close()
        End If
    End Sub

#End Region

End Class
