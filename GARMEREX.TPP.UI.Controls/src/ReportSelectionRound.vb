' Shows tournament rounds in a multi-select list with Select All and Clear buttons under it, and
' reports the selection as tournament round IDs. The boolean RoundList overloads turn their flags
' into a round-type mask and hand off to the mask overloads. Those overloads load the scored
' rounds, then sort, filter and refill the list, keying each item by its TournamentRoundID string.
' When asked, they keep the old selection by reading SelectedRounds before the refill and
' restoring it with SetSelectedRounds afterwards. List selection changes are passed on as
' SelectionChanged, and the Enabled state is copied to the child controls.
Option Strict On
Option Explicit On 

Imports System.Windows.Forms
Imports GARMEREX.Infrastructure.Utilities.Controls

Partial Public Class ReportSelectionRound
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ' Update: Add the changed event to the control.
    Event SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' The list runs from its own left edge to the control's right edge, and the two buttons split
    ''' its width along the bottom. For example, with Width 200 and lstRound.Left 50, the list is
    ''' 150 wide, Select All is 75 wide at 50 and Clear is 75 wide at 125. Integer division means an
    ''' odd list width such as 151 gives two 75-wide buttons with one pixel left over. The list's
    ''' height is never set here.
    ''' </summary>
    Private Sub ReportSelectionRound_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        lstRound.Width = Width - lstRound.Left
        cmdSelectAll.Left = lstRound.Left
        cmdSelectAll.Width = lstRound.Width \ 2
        cmdClear.Left = cmdSelectAll.Left + cmdSelectAll.Width
        cmdClear.Width = cmdSelectAll.Width

        cmdSelectAll.Top = Height - cmdSelectAll.Height
        cmdClear.Top = cmdSelectAll.Top
        lstRound.Top = 0
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        ListboxSelectAll(lstRound, True)
    End Sub

    Private Sub cmdClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        ListboxSelectAll(lstRound, False)
    End Sub

    ''' <summary>
    ''' Counts the list's selected items, whatever their keys.
    ''' </summary>
    Public Function SelectedCount() As Integer
        Return lstRound.SelectedItems.Count
    End Function

    ''' <summary>
    ''' Reads and writes go straight to the list's own InClause property, so the list control
    ''' decides the format.
    ''' </summary>
    Public Property InClause() As String
        Get
            Return lstRound.InClause
        End Get
        Set(ByVal Value As String)
            lstRound.InClause = Value
        End Set
    End Property

    ''' <summary>
    ''' Joins the selected keys with commas in SelectedItems order, so keys "3" and "7" give "3,7".
    ''' An empty selection gives an empty string.
    ''' </summary>
    Public Function SelectedRoundsInClause() As String
        Dim sb As New System.Text.StringBuilder
        For Each objCItem As GARMEREX.Infrastructure.Controls.CItem In lstRound.SelectedItems
            If sb.Length > 0 Then
                sb.Append(",")
            End If
            sb.Append(objCItem.Key)
        Next
        Return sb.ToString
    End Function


    ''' <summary>
    ''' Each key is parsed with CInt, which works because RoundList stores each key as
    ''' TournamentRoundID.ToString. A key that is not a number would throw here. An empty selection
    ''' gives an empty array.
    ''' </summary>
    Public Function SelectedRounds() As Integer()
        Dim list As New ArrayList
        For Each objCItem As GARMEREX.Infrastructure.Controls.CItem In lstRound.SelectedItems
            list.Add(CInt(objCItem.Key))
        Next
        Return CType(list.ToArray(GetType(Integer)), Integer())
    End Function

    ''' <summary>
    ''' Replaced on each mask-based RoundList call and passed to RoundScoringExists to decide
    ''' whether a round has scoring.
    ''' </summary>
    Private m_objScoredRounds As GARMEREX.TPP.Scoring.CScoredRounds

    Public Sub RoundList(ByVal objTournament As BusinessLayer.CTournament, _
        ByVal objArray As ArrayList, ByVal nRoundTypes As ctlComboboxRound.PopulateRoundTypes, _
        ByVal nScoringExist As TPPScoringExists, _
        Optional ByVal objTeamGroup As BusinessLayer.CTeamGroup = Nothing, _
        Optional ByVal bPreserveLast As Boolean = True)

        ' With a team group, the scored-round lookup is narrowed to that group.
        If objTeamGroup Is Nothing Then
            m_objScoredRounds = RoundsGetScoredList(objTournament.TournamentID)
        Else
            m_objScoredRounds = RoundsGetScoredList(objTournament.TournamentID, objTeamGroup)
        End If

        ' Read before the list is cleared, because Clear removes the items and their selection
        ' with them.
        Dim nSelectedRounds() As Integer
        If bPreserveLast Then
            nSelectedRounds = SelectedRounds()
        End If

        lstRound.BeginUpdate()
        lstRound.Items.Clear()
        ' Sorts the caller's ArrayList in place, so the caller sees the new order.
        objArray.Sort(New BusinessLayer.CTournamentRoundSort)
        For Each objTournamentRound As BusinessLayer.CTournamentRound In objArray
            ' A round is added only if it matches the requested round types and also passes the
            ' scoring check.
            If RoundsPopulateIsOK(objTournamentRound, nRoundTypes) Then
                If RoundScoringExists(objTournamentRound, nScoringExist, m_objScoredRounds) Then
                    lstRound.AddItem(RoundDescription(objTournamentRound), _
                        objTournamentRound.TournamentRoundID.ToString)
                End If
            End If
        Next
        ' Selects the old IDs again by their key strings in the newly built list.
        If bPreserveLast Then
            SetSelectedRounds(nSelectedRounds)
        End If
        ' If no earlier selection was restored, the first round is selected so the control is
        ' never left empty while it has items.
        If lstRound.Items.Count > 0 And SelectedCount() = 0 Then
            lstRound.SelectedIndex = 0
        End If
        lstRound.EndUpdate()
    End Sub

    ''' <summary>
    ''' Builds the mask from the flags. Match, round robin or league play also add CupMatch. For
    ''' example, bMatchPlay alone gives Match Or CupMatch, but bStrokePlay alone gives only Stroke.
    ''' If all flags are False the mask is zero.
    ''' </summary>
    Public Sub RoundList(ByVal objTournament As BusinessLayer.CTournament, _
        ByVal objArray As ArrayList, _
        ByVal bStrokePlay As Boolean, ByVal bMatchPlay As Boolean, _
        ByVal bRoundRobin As Boolean, ByVal bLeaguePlay As Boolean, _
        ByVal nScoringExist As TPPScoringExists, _
        Optional ByVal objTeamGroup As BusinessLayer.CTeamGroup = Nothing, _
        Optional ByVal bPreserveLast As Boolean = True)

        Dim nRoundTypes As ctlComboboxRound.PopulateRoundTypes
        If bStrokePlay Then nRoundTypes = nRoundTypes Or ctlComboboxRound.PopulateRoundTypes.Stroke
        If bMatchPlay Then nRoundTypes = nRoundTypes Or ctlComboboxRound.PopulateRoundTypes.Match
        If bRoundRobin Then nRoundTypes = nRoundTypes Or ctlComboboxRound.PopulateRoundTypes.RoundRobin
        If bLeaguePlay Then nRoundTypes = nRoundTypes Or ctlComboboxRound.PopulateRoundTypes.LeaguePlay
        If bMatchPlay OrElse bRoundRobin OrElse bLeaguePlay Then nRoundTypes = nRoundTypes Or ctlComboboxRound.PopulateRoundTypes.CupMatch

        RoundList(objTournament, objArray, nRoundTypes, nScoringExist, _
            objTeamGroup, bPreserveLast)
    End Sub

    ''' <summary>
    ''' Works like the ArrayList overload, but takes a CTournamentRounds collection and sorts that
    ''' collection in place.
    ''' </summary>
    Public Sub RoundList(ByVal objTournament As BusinessLayer.CTournament, _
        ByVal objTRList As BusinessLayer.CTournamentRounds, _
        ByVal nRoundTypes As ctlComboboxRound.PopulateRoundTypes, _
        ByVal nScoringExist As TPPScoringExists, _
        Optional ByVal objTeamGroup As BusinessLayer.CTeamGroup = Nothing, _
        Optional ByVal bPreserveLast As Boolean = True)

        If objTeamGroup Is Nothing Then
            m_objScoredRounds = RoundsGetScoredList(objTournament.TournamentID)
        Else
            m_objScoredRounds = RoundsGetScoredList(objTournament.TournamentID, objTeamGroup)
        End If


        Dim nSelectedRounds() As Integer
        If bPreserveLast Then
            nSelectedRounds = SelectedRounds()
        End If

        lstRound.BeginUpdate()
        lstRound.Items.Clear()
        objTRList.Sort(New BusinessLayer.CTournamentRoundSort)
        For Each objTournamentRound As BusinessLayer.CTournamentRound In objTRList
            If RoundsPopulateIsOK(objTournamentRound, nRoundTypes) Then
                If RoundScoringExists(objTournamentRound, nScoringExist, m_objScoredRounds) Then
                    lstRound.AddItem(RoundDescription(objTournamentRound), _
                        objTournamentRound.TournamentRoundID.ToString)
                End If
            End If
        Next
        If bPreserveLast Then
            SetSelectedRounds(nSelectedRounds)
        End If
        If lstRound.Items.Count > 0 And SelectedCount() = 0 Then
            lstRound.SelectedIndex = 0
        End If
        lstRound.EndUpdate()
    End Sub

    ''' <summary>
    ''' Builds the same flag-to-mask mapping, CupMatch rule included, for the CTournamentRounds
    ''' overload.
    ''' </summary>
    Public Sub RoundList(ByVal objTournament As BusinessLayer.CTournament, _
        ByVal objTRList As BusinessLayer.CTournamentRounds, _
        ByVal bStrokePlay As Boolean, ByVal bMatchPlay As Boolean, _
        ByVal bRoundRobin As Boolean, ByVal bLeaguePlay As Boolean, _
        ByVal nScoringExist As TPPScoringExists, _
        Optional ByVal objTeamGroup As BusinessLayer.CTeamGroup = Nothing, _
        Optional ByVal bPreserveLast As Boolean = True)

        Dim nRoundTypes As ctlComboboxRound.PopulateRoundTypes
        If bStrokePlay Then nRoundTypes = nRoundTypes Or ctlComboboxRound.PopulateRoundTypes.Stroke
        If bMatchPlay Then nRoundTypes = nRoundTypes Or ctlComboboxRound.PopulateRoundTypes.Match
        If bRoundRobin Then nRoundTypes = nRoundTypes Or ctlComboboxRound.PopulateRoundTypes.RoundRobin
        If bLeaguePlay Then nRoundTypes = nRoundTypes Or ctlComboboxRound.PopulateRoundTypes.LeaguePlay
        If bMatchPlay OrElse bRoundRobin OrElse bLeaguePlay Then nRoundTypes = nRoundTypes Or ctlComboboxRound.PopulateRoundTypes.CupMatch

        RoundList(objTournament, objTRList, nRoundTypes, nScoringExist, _
            objTeamGroup, bPreserveLast)
    End Sub

    ''' <summary>
    ''' Gives the last ID in SelectedRounds order, which is the list's selection order, not the
    ''' largest ID. Returns 0 when nothing is selected.
    ''' </summary>
    Public Function GetLastTournamentRoundID() As Integer
        Dim arr() As Integer = SelectedRounds()
        If arr Is Nothing OrElse arr.Length = 0 Then
            Return 0
        Else
            Return arr(arr.Length - 1)
        End If
    End Function

    ''' <summary>
    ''' The list is cleared first, so a Nothing array leaves no round selected. Each ID is looked up
    ''' in objTRList, and only IDs found there are selected, using the found round's ID string as
    ''' the key.
    ''' </summary>
    Public Sub SetSelectedRounds(ByVal nRound() As Integer, ByVal objTRList As BusinessLayer.CTournamentRounds)

        ' Unselect the entire list.
        ListboxSelectAll(lstRound, False)

        If nRound Is Nothing Then
            Exit Sub
        End If

        Dim i As Integer
        For i = 0 To nRound.Length - 1
            Dim objTR As BusinessLayer.CTournamentRound
            objTR = objTRList.Find(nRound(i), BusinessLayer.TPPTournamentRoundFind.ID)
            If Not (objTR Is Nothing) Then
                lstRound.SelectItem(objTR.TournamentRoundID.ToString, True)
            End If
        Next
    End Sub


    ''' <summary>
    ''' No lookup is done here: each ID is turned into its string form and used directly as a list
    ''' key.
    ''' </summary>
    Public Sub SetSelectedRounds(ByVal nTournamentRoundID() As Integer)
        ' Unselect the entire list.
        ListboxSelectAll(lstRound, False)

        If nTournamentRoundID Is Nothing Then
            Exit Sub
        End If

        Dim i As Integer
        For i = 0 To nTournamentRoundID.Length - 1
            lstRound.SelectItem(nTournamentRoundID(i).ToString, True)
        Next
    End Sub

    ''' <summary>
    ''' Fills the list from match group rounds with no sorting, no filtering and no keeping of the
    ''' old selection, and it leaves m_objScoredRounds as it was. The first item is always selected
    ''' when the list is not empty.
    ''' </summary>
    Public Sub RoundList(ByVal objMatchGroupRounds As BusinessLayer.CMatchGroupRounds)
        lstRound.BeginUpdate()
        lstRound.Items.Clear()
        For Each objRound As BusinessLayer.CMatchGroupRound In objMatchGroupRounds
            lstRound.AddItem(objRound.Description, objRound.TournamentRoundID.ToString)
        Next
        If lstRound.Items.Count > 0 Then
            lstRound.SelectedIndex = 0
        End If
        lstRound.EndUpdate()
    End Sub

    ''' <summary>
    ''' Subscribers receive this control as the sender, not the inner list.
    ''' </summary>
    Private Sub lstRound_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstRound.SelectedIndexChanged
        ' Update: Pass the message onward to the subscribers.
        RaiseEvent SelectionChanged(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Copies the control's Enabled state to the list and both buttons so they all switch together.
    ''' </summary>
    Private Sub ReportSelectionRound_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged

        lstRound.Enabled = Enabled
        cmdSelectAll.Enabled = Enabled
        cmdClear.Enabled = Enabled

    End Sub

End Class
