' Two combo boxes let the user pick a tournament round or a match-group round; each item shows a
' description and stores the round's ID as its value string. ctlComboboxRound is filled by the
' PopulateRounds overloads: the Boolean overloads fold their flags into a PopulateRoundTypes mask
' and pass it to the mask overloads. The mask overloads load the scored-round list, sort the
' rounds, filter them by type and scoring, and then restore the previous value. That scored list
' stays in a field for GetScoredRoundInfo, so a populate call must come first.
' ctlComboboxMatchRound repopulates itself whenever its round collection or All flag changes, and
' both controls can prepend an "all" entry whose value, gc_nAll, the lookups treat as no specific
' round.
Option Explicit On 
Option Strict On

Imports System.Windows.Forms
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Scoring

Public Class ctlComboboxRound
    Inherits GARMEREXComboBox

    ''' <summary>
    ''' Each value is a distinct power of two so values combine with Or; for example Stroke Or Match
    ''' gives 3.
    ''' </summary>
    <Flags()> _
    Public Enum PopulateRoundTypes As Integer
        Stroke = 1
        Match = 2
        RoundRobin = 4
        LeaguePlay = 8
        ''' <summary>
        ''' The Boolean overloads add CupMatch automatically whenever match, round-robin or league
        ''' play is requested.
        ''' </summary>
        CupMatch = 16
    End Enum

#Region " Public Fields "
#End Region

#Region " Private Fields "
    ''' <summary>
    ''' Each PopulateRounds call replaces this list, and GetScoredRoundInfo reads it, so it holds
    ''' Nothing until the first populate.
    ''' </summary>
    Private m_objScoredRounds As CScoredRounds
#End Region

#Region " Property Procedures "
#End Region

#Region " Private Procedures "
#End Region

#Region " Private Events "
#End Region

#Region " Initialization "
#End Region

#Region " Public Procedures "
#Region " Public Populate methods "
    ''' <summary>
    ''' Refills the list from objRounds, keeping only rounds that match the type mask and pass the
    ''' scoring test against the freshly loaded scored list, and optionally puts the "all" entry
    ''' first.
    ''' </summary>
    Public Sub PopulateRounds(ByVal objTournament As CTournament, ByVal objRounds As CTournamentRounds, ByVal nRoundTypes As PopulateRoundTypes, _
                              Optional ByVal nScoringExist As TPPScoringExists = TPPScoringExists.AllRounds, Optional ByVal objTeamGroup As CTeamGroup = Nothing, Optional ByVal bIncludeAll As Boolean = False, _
                              Optional ByVal bPreserveLast As Boolean = True)

        ' When a team group is given, the scored-round list is loaded for that group rather than
        ' for the whole tournament.
        If objTeamGroup Is Nothing Then
            m_objScoredRounds = RoundsGetScoredList(objTournament.TournamentID)
        Else
            m_objScoredRounds = RoundsGetScoredList(objTournament.TournamentID, objTeamGroup)
        End If

        Dim objRound As CTournamentRound
        Dim strValue As String

        ' The current value is captured before the items are cleared so a refresh can reselect the
        ' same round ID if it is still listed.
        If bPreserveLast Then
            strValue = Me.Value
        End If
        ' BeginUpdate and EndUpdate suppress repainting while the items are rebuilt.
        Me.BeginUpdate()
        Me.Items.Clear()
        If bIncludeAll Then
            Me.AddItem(gc_szAll, gc_nAll.ToString)
        End If

        ' -- loop through the rounds.  
        ' Only show rounds equal to stroke or match as per selection
        objRounds.Sort(New CTournamentRoundSort)
        For Each objRound In objRounds
            ' A round is listed only if both tests pass: its type fits nRoundTypes, and its
            ' scoring state matches nScoringExist.
            If RoundsPopulateIsOK(objRound, nRoundTypes) Then
                If modTPPClientControls.RoundScoringExists(objRound, nScoringExist, m_objScoredRounds) Then
                    ' The ID is stored as text, and GetRound, GetScoredRoundInfo and SetRound
                    ' convert between this string and the integer ID.
                    Me.AddItem(RoundDescription(objRound), objRound.TournamentRoundID.ToString)
                End If
            End If
        Next
        If bPreserveLast Then
            Me.Value = strValue
        End If
        ' If nothing ends up selected, the first item is chosen, which is the "all" entry when
        ' bIncludeAll is True.
        If Me.Items.Count > 0 Then
            If Me.SelectedIndex = -1 Then
                Me.SelectedIndex = 0
            End If
        End If
        Me.EndUpdate()

    End Sub
    ''' <summary>
    ''' Builds the type mask from the flags; for example, stroke and round-robin give 1 Or 4 Or 16 =
    ''' 21, since CupMatch joins any non-stroke choice.
    ''' </summary>
    Public Sub PopulateRounds(ByVal objTournament As CTournament, ByVal objRounds As CTournamentRounds, ByVal bStrokePlay As Boolean, ByVal bMatchPlay As Boolean, ByVal bRoundRobin As Boolean, ByVal bLeaguePlay As Boolean, _
                      Optional ByVal nScoringExist As TPPScoringExists = TPPScoringExists.AllRounds, Optional ByVal objTeamGroup As CTeamGroup = Nothing, Optional ByVal bIncludeAll As Boolean = False, _
                      Optional ByVal bPreserveLast As Boolean = True)

        Dim intRoundTypes As PopulateRoundTypes

        If bStrokePlay Then intRoundTypes = intRoundTypes Or PopulateRoundTypes.Stroke
        If bMatchPlay Then intRoundTypes = intRoundTypes Or PopulateRoundTypes.Match
        If bRoundRobin Then intRoundTypes = intRoundTypes Or PopulateRoundTypes.RoundRobin
        If bLeaguePlay Then intRoundTypes = intRoundTypes Or PopulateRoundTypes.LeaguePlay

        If bMatchPlay OrElse bRoundRobin OrElse bLeaguePlay Then
            intRoundTypes = intRoundTypes Or PopulateRoundTypes.CupMatch
        End If
        PopulateRounds(objTournament, objRounds, intRoundTypes, nScoringExist, objTeamGroup, bIncludeAll, bPreserveLast)
    End Sub
    ''' <summary>
    ''' Performs the same steps for an ArrayList, whose elements must be CTournamentRound because
    ''' the loop converts each element to that type.
    ''' </summary>
    Public Sub PopulateRounds(ByVal objTournament As CTournament, ByVal objRounds As ArrayList, ByVal nRoundTypes As PopulateRoundTypes, _
                               Optional ByVal nScoringExist As TPPScoringExists = TPPScoringExists.AllRounds, Optional ByVal objTeamGroup As CTeamGroup = Nothing, Optional ByVal bIncludeAll As Boolean = False, _
                               Optional ByVal bPreserveLast As Boolean = True)

        If objTeamGroup Is Nothing Then
            m_objScoredRounds = RoundsGetScoredList(objTournament.TournamentID)
        Else
            m_objScoredRounds = RoundsGetScoredList(objTournament.TournamentID, objTeamGroup)
        End If

        Dim objRound As CTournamentRound
        Dim strValue As String

        If bPreserveLast Then
            strValue = Me.Value
        End If
        Me.BeginUpdate()
        Me.Items.Clear()
        If bIncludeAll Then
            Me.AddItem(gc_szAll, gc_nAll.ToString)
        End If

        ' -- loop through the rounds.  
        ' Only show rounds equal to stroke or match as per selection
        objRounds.Sort(New CTournamentRoundSort)
        For Each objRound In objRounds
            If RoundsPopulateIsOK(objRound, nRoundTypes) Then
                If modTPPClientControls.RoundScoringExists(objRound, nScoringExist, m_objScoredRounds) Then
                    Me.AddItem(RoundDescription(objRound), objRound.TournamentRoundID.ToString)
                End If
            End If
        Next
        If bPreserveLast Then
            Me.Value = strValue
        End If
        If Me.Items.Count > 0 Then
            If Me.SelectedIndex = -1 Then
                Me.SelectedIndex = 0
            End If
        End If
        Me.EndUpdate()

    End Sub
    ''' <summary>
    ''' Builds the type mask from the flags exactly as the CTournamentRounds version does, then
    ''' calls the ArrayList mask overload.
    ''' </summary>
    Public Sub PopulateRounds(ByVal objTournament As CTournament, ByVal objRounds As ArrayList, ByVal bStrokePlay As Boolean, ByVal bMatchPlay As Boolean, ByVal bRoundRobin As Boolean, ByVal bLeaguePlay As Boolean, _
                      Optional ByVal nScoringExist As TPPScoringExists = TPPScoringExists.AllRounds, Optional ByVal objTeamGroup As CTeamGroup = Nothing, Optional ByVal bIncludeAll As Boolean = False, _
                      Optional ByVal bPreserveLast As Boolean = True)

        Dim intRoundTypes As PopulateRoundTypes

        If bStrokePlay Then intRoundTypes = intRoundTypes Or PopulateRoundTypes.Stroke
        If bMatchPlay Then intRoundTypes = intRoundTypes Or PopulateRoundTypes.Match
        If bRoundRobin Then intRoundTypes = intRoundTypes Or PopulateRoundTypes.RoundRobin
        If bLeaguePlay Then intRoundTypes = intRoundTypes Or PopulateRoundTypes.LeaguePlay

        If bMatchPlay OrElse bRoundRobin OrElse bLeaguePlay Then
            intRoundTypes = intRoundTypes Or PopulateRoundTypes.CupMatch
        End If
        PopulateRounds(objTournament, objRounds, intRoundTypes, nScoringExist, objTeamGroup, bIncludeAll, bPreserveLast)
    End Sub
#End Region

    ''' <summary>
    ''' An item must be selected, because Value is parsed as an integer. The "all" entry yields
    ''' Nothing; any other ID is looked up in the scored list saved by the last populate.
    ''' </summary>
    Public Function GetScoredRoundInfo() As CScoredRound
        Dim lngTRID As Integer = Integer.Parse(Me.Value)

        Select Case lngTRID
            Case gc_nAll
                Return Nothing
            Case Else
                Return CType(m_objScoredRounds.Find(lngTRID), CScoredRound)
        End Select
    End Function
    ''' <summary>
    ''' Passing Nothing leaves the current selection unchanged.
    ''' </summary>
    Public Sub SetRound(ByVal objTR As CTournamentRound)
        If Not objTR Is Nothing Then
            Me.Value = objTR.TournamentRoundID.ToString
        End If
    End Sub
    ''' <summary>
    ''' Selects the "all" entry, which exists only if the last populate used bIncludeAll.
    ''' </summary>
    Public Sub SetRound()
        Me.Value = gc_nAll.ToString
    End Sub
    ''' <summary>
    ''' Unlike GetScoredRoundInfo, this returns Nothing when no item is selected, and it searches
    ''' the collection the caller passes in rather than the stored list.
    ''' </summary>
    Public Function GetRound(ByVal objRounds As CTournamentRounds) As CTournamentRound

        If Me.SelectedIndex = -1 Then
            Return Nothing
        Else
            Dim lngTRID As Integer = Integer.Parse(Me.Value)

            Select Case lngTRID
                Case gc_nAll
                    Return Nothing
                Case Else
                    Return objRounds.Find(lngTRID, TPPTournamentRoundFind.ID)
            End Select
        End If
    End Function
#End Region

#Region " Public Classes "
#End Region

End Class

Public Class ctlComboboxMatchRound
    Inherits GARMEREXComboBox

#Region " Public Fields "
#End Region

#Region " Private Fields "
    ''' <summary>
    ''' Holds the source for the items; Nothing means the list is empty.
    ''' </summary>
    Private m_objMatchGroupRounds As CMatchGroupRounds
    ''' <summary>
    ''' When True, PopulateRounds places the "all" entry before the rounds.
    ''' </summary>
    Private m_bAll As Boolean = False
#End Region

#Region " Property Procedures "


    <System.ComponentModel.DesignerSerializationVisibility( _
        System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property MatchGroupRounds() As CMatchGroupRounds
        Get
            Return m_objMatchGroupRounds
        End Get
        Set(ByVal Value As CMatchGroupRounds)
            ' Assigning Nothing clears the items directly without calling PopulateRounds.
            If Value Is Nothing Then
                m_objMatchGroupRounds = Value
                Me.Items.Clear()
            Else
                ' The list is rebuilt only when the match group ID changes; a different collection
                ' for the same group is not stored, and the existing items stay.
                If m_objMatchGroupRounds Is Nothing OrElse m_objMatchGroupRounds.MatchGroup.MatchGroupID <> Value.MatchGroup.MatchGroupID Then
                    m_objMatchGroupRounds = Value
                    PopulateRounds()
                End If
            End If
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility( _
        System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property MatchGroupRound() As CMatchGroupRound
        Get
            ' Returns Nothing when there is no selection or no collection; the "all" entry's value
            ' is passed to Find like any other ID.
            If Me.SelectedIndex > -1 AndAlso Not m_objMatchGroupRounds Is Nothing Then
                Dim lngMGRID As Integer = Integer.Parse(Me.Value)
                Return m_objMatchGroupRounds.Find(lngMGRID, TPPMatchGroupRoundFind.ID)
            End If
        End Get
        Set(ByVal Value As CMatchGroupRound)
            ' Nothing clears the selection, while a round that has no matching item is ignored and
            ' the current selection is kept.
            If Value Is Nothing OrElse m_objMatchGroupRounds Is Nothing Then
                Me.SelectedIndex = -1
            Else
                If Not Me.FindItem(Value.MatchGroupRoundID.ToString) Is Nothing Then
                    Dim lngMGRID As Integer = Value.MatchGroupRoundID
                    Me.Value = lngMGRID.ToString
                End If
            End If
        End Set
    End Property
    Public Property All() As Boolean
        Get
            Return m_bAll
        End Get
        Set(ByVal Value As Boolean)
            ' The list is rebuilt only when the flag actually changes, which keeps the current
            ' selection otherwise.
            If m_bAll <> Value Then
                m_bAll = Value
                PopulateRounds()
            End If
        End Set
    End Property
#End Region

#Region " Private Procedures "
    Private Sub PopulateRounds()
        ' The displayed text is saved and restored so that, if an item with the same caption is
        ' still listed, it becomes selected again.
        Dim strCaption As String = Me.Text
        Me.BeginUpdate()
        Me.Items.Clear()
        If m_bAll Then
            Me.AddItem(gc_szAll, gc_nAll.ToString)
        End If
        If Not m_objMatchGroupRounds Is Nothing Then
            Dim objMGR As CMatchGroupRound

            For Each objMGR In m_objMatchGroupRounds
                Me.AddItem(objMGR.Description, objMGR.MatchGroupRoundID.ToString)
            Next
        End If
        Me.Text = strCaption
        ' When the restored caption matched nothing, the first item is chosen, if there is one.
        If Me.SelectedIndex = -1 OrElse Me.Text Is Nothing OrElse Me.Text.Length = 0 Then
            If Me.Items.Count > 0 Then
                Me.SelectedIndex = 0
            End If
        End If
        Me.EndUpdate()
    End Sub
#End Region

#Region " Private Events "
#End Region

#Region " Initialization "
    Public Sub New()
        ' DropDownList style limits the user to the listed rounds, so Value always comes from an
        ' item added by PopulateRounds.
        Me.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    End Sub

#End Region

#Region " Public Procedures "
#End Region

#Region " Public Classes "
#End Region

End Class
