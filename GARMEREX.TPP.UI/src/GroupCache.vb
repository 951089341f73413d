' Builds and queries an in-memory grid of groups for tee-time pairing screens. A CGroupCache holds
' one CGroupCacheItem per flight, team or pairing group, and each item holds a
' CGroupCacheItemMembers list of slots. A slot is a player, team or match keyed by its ID, or a
' boxed Integer 0 marking an empty position. The three Load methods each clear the cache and
' rebuild it from one source object, which becomes Parent. The two comparers order members within
' a group and order the groups themselves; the members comparer reads its Members property, so
' that must be set before sorting.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities

Public Class CGroupCache : Inherits GARMEREXCollection

    ''' <summary>
    ''' Holds the source object of the most recent Load call: a CFlightGroup, CTeamGroup or
    ''' CPairingWave.
    ''' </summary>
    Private m_objParent As Object

    ''' <summary>
    ''' Writes one line per group, with member IDs run together and no separator. Empty slots and
    ''' unknown member types print -1. For example, slots player 12, empty, player 7 give "12-17".
    ''' </summary>
    Public Function DumpToText() As String

        Dim i As Integer
        Dim objGroupCacheItem As CGroupCacheItem
        Dim szOutput As New System.Text.StringBuilder

        For Each objGroupCacheItem In Me
            For i = 0 To objGroupCacheItem.Members.Count - 1
                szOutput.Append(objGroupCacheItem.Members.ID(i))
            Next
            szOutput.Append(ControlChars.NewLine)
        Next

        Return szOutput.ToString
    End Function


    Public Property Parent() As Object
        Get
            Return m_objParent
        End Get
        Set(ByVal Value As Object)
            m_objParent = Value
        End Set
    End Property



    ''' <summary>
    ''' Items built from a name or a time/tee carry ID 0 and are added without a key, so several of
    ''' them can coexist. Items with a nonzero ID are keyed by it.
    ''' </summary>
    Public Sub Add(ByVal objCacheItem As CGroupCacheItem)
        If objCacheItem.ID = 0 Then
            MyBase.Add(objCacheItem)
        Else
            MyBase.Add(objCacheItem, objCacheItem.ID)
        End If
    End Sub

    Public Sub Insert(ByVal nPosition As Integer, ByVal objCacheItem As CGroupCacheItem)
        ' A position equal to Count or beyond it, or a negative one, appends the item instead.
        If nPosition < 0 OrElse nPosition >= Count Then
            Add(objCacheItem)
        Else
            MyBase.Insert(objCacheItem, nPosition)
        End If
    End Sub


    Public Function Find(ByVal szName As String) As CGroupCacheItem
        ' The property is named by string, so renaming Name or ID on CGroupCacheItem must be
        ' matched in these calls.
        Return FindByProperty(szName, "Name", CallType.Get)
    End Function

    ''' <summary>
    ''' This is a linear scan that returns the first match. VB string "=" treats Nothing and "" as
    ''' equal, so a missing SubTee matches an empty one.
    ''' </summary>
    Public Function Find(ByVal dtTime As Date, ByVal nTee As Integer, ByVal szSubTee As String) As CGroupCacheItem
        Dim objGroupCacheItem As CGroupCacheItem

        Find = Nothing
        For Each objGroupCacheItem In Me
            If objGroupCacheItem.Time = dtTime AndAlso objGroupCacheItem.Tee = nTee AndAlso objGroupCacheItem.SubTee = szSubTee Then
                Find = objGroupCacheItem
                Exit For
            End If
        Next
    End Function

    Public Function Find(ByVal nID As Integer) As CGroupCacheItem
        Return FindByProperty(nID, "ID", CallType.Get)
    End Function

    Public Function Contains(ByVal nID As Integer) As Boolean
        Contains = Find(nID) IsNot Nothing
    End Function

    Public Function Contains(ByVal szName As String) As Boolean
        Contains = Find(szName) IsNot Nothing
    End Function

    Public Function Contains(ByVal dtTime As Date, ByVal nTee As Integer, ByVal szSubTee As String) As Boolean
        Contains = Find(dtTime, nTee, szSubTee) IsNot Nothing
    End Function

    ''' <summary>
    ''' Collects the keys of every occupied slot across all groups, then returns the players whose
    ''' ID text is not among them. For example, if members are keyed "5" and "9" and the players are
    ''' 5, 7 and 9, the result is [7]. Each player is checked by a linear search of the key list.
    ''' </summary>
    Public Function AvailableList(ByVal objPlayers As CTournamentPlayers) As ArrayList
        Dim ayOutput As New ArrayList
        Dim ayCache As New ArrayList
        Dim objPlayer As CTournamentPlayer
        Dim objGroupCacheItem As CGroupCacheItem

        For Each objGroupCacheItem In Me
            ayCache.AddRange(objGroupCacheItem.Members.Keys)
        Next

        For Each objPlayer In objPlayers
            If ayCache.Contains(objPlayer.TournamentPlayerID.ToString) = False Then
                ayOutput.Add(objPlayer)
            End If
        Next

        Return ayOutput
    End Function

    Public Function AvailableList(ByVal objTeams As CTeams) As ArrayList
        Dim ayOutput As New ArrayList
        Dim ayCache As New ArrayList
        Dim objTeam As CTeam
        Dim objGroupCacheItem As CGroupCacheItem

        For Each objGroupCacheItem In Me
            ayCache.AddRange(objGroupCacheItem.Members.Keys)
        Next

        For Each objTeam In objTeams
            If ayCache.Contains(objTeam.TeamID.ToString) = False Then
                ayOutput.Add(objTeam)
            End If
        Next

        Return ayOutput
    End Function


    ''' <summary>
    ''' Sorts the flight group's own flights and member lists in place before copying them, so the
    ''' source collections are left reordered. No empty slots are created; each group holds exactly
    ''' its flight's members.
    ''' </summary>
    Public Sub LoadFromFlights(ByVal objFlightGroup As CFlightGroup)
        Dim objCache As CGroupCacheItem
        Dim objFlights As CFlights
        Dim objFlight As CFlight
        Dim objMember As CFlightMember
        Dim objMembers As CFlightMembers
        Dim objSort As New CFlightMemberSort

        objFlights = objFlightGroup.Flights

        m_objParent = Nothing
        Clear()
        m_objParent = objFlightGroup

        objFlights.Sort(New CFlightSort(CFlightSort.SortOptions.Number))

        For Each objFlight In objFlights
            objCache = New CGroupCacheItem(objFlight)
            Add(objCache)
            objMembers = objFlight.Members
            objMembers.Sort(objSort)
            For Each objMember In objMembers
                ' The flight group's Players flag decides whether each flight member contributes
                ' its player or its team.
                If objFlightGroup.Players Then
                    objCache.Members.Add(objMember.TournamentPlayer)
                Else
                    objCache.Members.Add(objMember.Team)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Each team gets Size empty slots, and then each member replaces the slot at its 1-based
    ''' Position. For example, with Size 4 and a member at Position 2, slot 1 is filled and slots 0,
    ''' 2 and 3 stay 0.
    ''' </summary>
    Public Sub LoadFromTeams(ByVal objTeamGroup As CTeamGroup)
        Dim objCache As CGroupCacheItem
        Dim objTeams As CTeams
        Dim objTeam As CTeam
        Dim objMember As CTeamMember
        Dim objMembers As CTeamMembers
        Dim i As Integer

        objTeams = objTeamGroup.Teams

        m_objParent = Nothing
        Clear()
        m_objParent = objTeamGroup

        objTeams.Sort(New CTeamSort(CTeamSort.SortOptions.Number))

        For Each objTeam In objTeams
            objCache = New CGroupCacheItem(objTeam)
            Add(objCache)
            objMembers = objTeam.Members
            For i = 1 To objTeamGroup.Size
                objCache.Members.Add()
            Next
            For Each objMember In objMembers
                objCache.Members.Replace(objMember.Position - 1, objMember.Member)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Each pairing group becomes an item with Pairing.Size empty slots. Members are placed by
    ''' their 1-based Position, and the wave's pairing type decides whether a slot receives a
    ''' player, a team or a match.
    ''' </summary>
    Public Sub LoadFromWave(ByVal objWave As CPairingWave, ByVal objPlayers As CTournamentPlayers, ByVal objTeams As CTeams)
        Dim objCache As CGroupCacheItem
        Dim objGroup As CPairingGroup
        Dim objGroupMember As CPairingGroupMember
        Dim objGroups As CPairingGroups
        Dim nSize As Integer
        Dim objGroupMembers As CPairingGroupMembers
        Dim ptType As TPPPairingTypes
        Dim objPlayer As CTournamentPlayer
        Dim objTeam As CTeam
        Dim objMatch As CMatch
        Dim i As Integer

        objGroups = objWave.Groups
        nSize = objWave.Pairing.Size
        ptType = objWave.Pairing.Type

        m_objParent = Nothing
        Clear()
        m_objParent = objWave

        For Each objGroup In objGroups
            objCache = New CGroupCacheItem(objGroup)
            Add(objCache)
            ' The .Replace calls below act on this group's member list.
            With objCache.Members
                objGroupMembers = objGroup.Members
                For i = 1 To nSize
                    objCache.Members.Add()
                Next

                For Each objGroupMember In objGroupMembers
                    Select Case ptType
                        Case TPPPairingTypes.Players
                            ' If the lookup returns Nothing, Replace puts a placeholder back, so
                            ' the slot stays empty.
                            objPlayer = objPlayers.Find(objGroupMember.TournamentPlayerID, TPPTournamentPlayerFind.ID)
                            .Replace(objGroupMember.Position - 1, objPlayer)
                        Case TPPPairingTypes.Teams
                            objTeam = objTeams.Find(objGroupMember.TeamID)
                            .Replace(objGroupMember.Position - 1, objTeam)
                        Case TPPPairingTypes.Match
                            objMatch = Nothing
                            objMatch = objGroupMember.Match
                            .Replace(objGroupMember.Position - 1, objMatch)
                    End Select
                Next
            End With
        Next
    End Sub


    ''' <summary>
    ''' nPosition is 1-based. The result is False as soon as any group holds a real member at that
    ''' slot. Groups with fewer slots are skipped. For example, position 3 over groups [p,0,0] and
    ''' [q,r] is True.
    ''' </summary>
    Public Function PositionEmpty(ByVal nPosition As Integer) As Boolean
        Dim objGroupCacheItem As CGroupCacheItem

        PositionEmpty = True
        For Each objGroupCacheItem In Me
            If objGroupCacheItem.Members.Count >= nPosition Then
                If TypeOf (objGroupCacheItem.Members.Item(nPosition - 1)) IsNot Integer Then
                    PositionEmpty = False
                    Exit For
                End If
            End If
        Next
    End Function


    'Return a specific item in our group collection
    Default Public Shadows ReadOnly Property Item(ByVal nIndex As Integer) As CGroupCacheItem
        Get
            ' Shadows the base indexer so callers get a CGroupCacheItem without casting.
            Return MyBase.Item(nIndex)
        End Get
    End Property


End Class

''' <summary>
''' Ordered slots for one group. Each occupied slot is keyed by the member's ID, and the Integer 0
''' placeholders have no key. Slot order is the group's position order.
''' </summary>
Public Class CGroupCacheItemMembers : Inherits GARMEREXCollection

    Public Sub Add(ByVal objPlayer As CTournamentPlayer)
        MyBase.Add(objPlayer, objPlayer.TournamentPlayerID)
    End Sub

    Public Sub Add(ByVal objMatch As CMatch)
        MyBase.Add(objMatch, objMatch.MatchID)
    End Sub


    Public Sub Add(ByVal objTeam As CTeam)
        MyBase.Add(objTeam, objTeam.TeamID)
    End Sub

    Public Sub Add()
        ' The boxed Integer 0 is the empty marker that IsEmpty, PositionEmpty and the members
        ' comparer detect with TypeOf ... Is Integer.
        MyBase.Add(0)
    End Sub

    ''' <summary>
    ''' Returns the ID of whichever member type occupies the slot. It returns -1 for an out-of-range
    ''' position or an empty slot.
    ''' </summary>
    Public Function ID(ByVal nPosition As Integer) As Integer
        Dim nOutput As Integer
        Dim objMember As Object

        If nPosition < 0 OrElse nPosition >= Count Then
            nOutput = -1
        Else
            objMember = Item(nPosition)
            If TypeOf objMember Is CTeam Then
                nOutput = CType(objMember, CTeam).TeamID
            ElseIf TypeOf objMember Is CTournamentPlayer Then
                nOutput = CType(objMember, CTournamentPlayer).TournamentPlayerID
            ElseIf TypeOf objMember Is CMatch Then
                nOutput = CType(objMember, CMatch).MatchID
            Else
                nOutput = -1
            End If
        End If
        ID = nOutput
    End Function

    ''' <summary>
    ''' Matches by number only, whatever the member type. Because empty slots report -1, IndexOf(-1)
    ''' finds the first empty slot.
    ''' </summary>
    Public Overloads Function IndexOf(ByVal nID As Integer) As Integer
        Dim i As Integer
        Dim nTestID As Integer
        Dim objGroupCacheItem As Object
        Dim nIndex As Integer = -1

        For i = 0 To Count - 1
            objGroupCacheItem = Item(i)
            nTestID = ID(i)
            If nTestID = nID Then
                nIndex = i
                Exit For
            End If
        Next
        Return nIndex
    End Function


    ''' <summary>
    ''' Remove then insert keeps the index. When the last slot is replaced, for example at position
    ''' 3 of 4, the removal leaves Count at 3, so Insert falls back to Add, which appends at index 3
    ''' again. A Nothing member leaves an empty slot.
    ''' </summary>
    Public Sub Replace(ByVal nPosition As Integer, ByVal objPlayer As CTournamentPlayer)
        RemoveAt(nPosition)
        If objPlayer Is Nothing Then
            Insert(nPosition)
        Else
            Insert(objPlayer, nPosition)
        End If
    End Sub

    Public Sub Replace(ByVal nPosition As Integer, ByVal objMatch As CMatch)
        RemoveAt(nPosition)
        If objMatch Is Nothing Then
            Insert(nPosition)
        Else
            Insert(objMatch, nPosition)
        End If
    End Sub

    Public Sub Replace(ByVal nPosition As Integer, ByVal objTeam As CTeam)
        RemoveAt(nPosition)
        If objTeam Is Nothing Then
            Insert(nPosition)
        Else
            Insert(objTeam, nPosition)
        End If
    End Sub

    Public Sub Replace(ByVal nPosition As Integer)
        RemoveAt(nPosition)
        Insert(nPosition)
    End Sub


    ''' <summary>
    ''' A Position equal to Count or beyond it, or a negative one, appends. Otherwise the 0
    ''' placeholder goes in without a key.
    ''' </summary>
    Public Sub Insert(ByVal Position As Integer)
        If Position < 0 OrElse Position >= MyBase.Count Then
            Add()
        Else
            MyBase.Insert(0, Position)
        End If
    End Sub


    Public Sub Insert(ByVal objMatch As CMatch, ByVal Position As Integer)
        If Position < 0 OrElse Position >= MyBase.Count Then
            Add(objMatch)
        Else
            ' The match is stored under its MatchID, the same key Add would use.
            MyBase.Insert(objMatch, objMatch.MatchID, Position)
        End If
    End Sub

    Public Sub Insert(ByVal objPlayer As CTournamentPlayer, ByVal Position As Integer)
        If Position < 0 OrElse Position >= MyBase.Count Then
            Add(objPlayer)
        Else
            MyBase.Insert(objPlayer, objPlayer.TournamentPlayerID, Position)
        End If
    End Sub

    Public Sub Insert(ByVal objTeam As CTeam, ByVal Position As Integer)
        If Position < 0 OrElse Position >= MyBase.Count Then
            Add(objTeam)
        Else
            MyBase.Insert(objTeam, objTeam.TeamID, Position)
        End If
    End Sub

    ''' <summary>
    ''' Lists each slot's 1-based number and, for players, the entry number to the debug output
    ''' only. No text is assigned to the return value.
    ''' </summary>
    Public Function DisplayEntryNumbers() As String
        Dim objPlayer As Object
        Dim i As Integer = 1

        For Each objPlayer In Me
            Debug.Write(i)
            Debug.Write(": ")
            If TypeOf objPlayer Is CTournamentPlayer Then
                Debug.Write(CType(objPlayer, CTournamentPlayer).EntryNumber)
            End If
            Debug.WriteLine("")
            i += 1
        Next

    End Function

    ''' <summary>
    ''' Swaps the items at the two indexes, and each item is reinserted under its own key. Position1
    ''' and Position2 hold those keys, read from Keys() before removal. The higher index is always
    ''' removed first so the lower index still points at the right item. The lower index is always
    ''' filled first so the higher index is valid when it is inserted. For example, A at 2 and B at
    ''' 5 become B at 2 and A at 5.
    ''' </summary>
    Public Overrides Sub Move(ByVal Index1 As Integer, ByVal Index2 As Integer)
        Dim objTourneyPlayer1 As Object
        Dim objTourneyPlayer2 As Object
        Dim Position1 As String
        Dim Position2 As String
        Dim aryKey() As String

        objTourneyPlayer1 = Item(Index1)
        objTourneyPlayer2 = Item(Index2)

        ' Both items must exist; if either is Nothing, nothing moves.
        If Not (objTourneyPlayer1 Is Nothing Or objTourneyPlayer2 Is Nothing) Then
            If Index1 <> Index2 Then
                'situation 1
                'original index1 = #17, index1 = #18
                'original index2 = #41, index2 = #41
                aryKey = CType(Keys(), String())
                Position1 = aryKey(Index1)
                Position2 = aryKey(Index2)

                If Index1 > Index2 Then

                    'situation 1
                    'original index1 = #41, index1 = #18
                    'original index2 = #17, index2 = #41
                    RemoveAt(Index1)
                    RemoveAt(Index2)
                    'do remove 17
                    '#41 moves up to 17
                    MyBase.Insert(objTourneyPlayer1, Position1, Index2)
                    'do remove 18
                    '#41 moves up to 17
                    MyBase.Insert(objTourneyPlayer2, Position2, Index1)
                    'insert #41 into #17
                    '#17 and those below move down
                    'do insert 17 into 17
                    'insert #17 into #18
                    '#18 moves down to #19
                Else

                    'original index1 = #17, index1 = #35
                    'original index2 = #51, index2 = #41
                    RemoveAt(Index2)
                    RemoveAt(Index1)
                    ' do index #51 then index #17
                    '#17, because its index has not changed doesnt change
                    MyBase.Insert(objTourneyPlayer2, Position2, Index1)
                    'insert # 51 in index 17
                    '#18 changes to #19
                    'insert 17 into 41
                    'insert #17 into #35
                    'do insert 17 into 41
                    'do insert 17 into 35
                    MyBase.Insert(objTourneyPlayer1, Position1, Index2)
                End If

                ' Writes the swapped items directly into the underlying list at their final
                ' indexes.
                MyBase.List(Index1) = objTourneyPlayer2
                MyBase.List(Index2) = objTourneyPlayer1


            End If
        End If
    End Sub

End Class

''' <summary>
''' One group row. ID comes from the source flight, team or pairing group, or is 0 for name-only or
''' time/tee groups. CGroupCache.Add reads ID only when the item is added.
''' </summary>
Public Class CGroupCacheItem : Implements IDisposable


    ''' <summary>
    ''' Created with the item, so Members is never Nothing until Dispose.
    ''' </summary>
    Private m_objMembers As New CGroupCacheItemMembers
    Private m_szName As String
    Private m_szSubTee As String
    Private m_nID As Integer
    Private m_nNumber As Integer
    Private m_nTee As Integer
    Private m_nGroupNumber As Integer
    Private m_dtTime As Date
    Private m_objFlight As CFlight
    Private m_objTeam As CTeam
    Private m_objPairingGroup As CPairingGroup

    'Constructors
    Sub New(ByVal objFlight As CFlight)
        m_nID = objFlight.FlightID
        m_szName = objFlight.Name
        m_objFlight = objFlight
    End Sub

    'Constructors
    Sub New(ByVal szName As String)
        m_nID = 0
        m_szName = szName
    End Sub

    Sub New(ByVal dtTime As Date, ByVal nTee As Integer, ByVal szSubTee As String)
        m_nID = 0
        m_szSubTee = szSubTee
        m_nTee = nTee
        m_dtTime = dtTime
    End Sub

    Sub New(ByVal objTeam As CTeam)
        m_nID = objTeam.TeamID
        m_szName = objTeam.Name
        m_objTeam = objTeam
    End Sub


    Sub New(ByVal objPairingGroup As CPairingGroup)
        With objPairingGroup
            m_nID = .PairingGroupID
            m_szSubTee = .SubTee
            m_nTee = .Tee
            m_dtTime = .Time
            m_nGroupNumber = .GroupNumber
            ' An empty SubTee is stored as Nothing. CGroupCachePairingsSort uses String.Compare,
            ' which orders Nothing before "", so storing one form keeps such groups tied on
            ' SubTee.
            If Not m_szSubTee Is Nothing AndAlso m_szSubTee.Length = 0 Then
                m_szSubTee = Nothing
            End If
            m_objPairingGroup = objPairingGroup
        End With
    End Sub

    ''' <summary>
    ''' After this call Members returns Nothing, and IsEmpty and the cache loops that touch Members
    ''' would fail.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_objMembers.Dispose()
        m_objMembers = Nothing
    End Sub

    Public ReadOnly Property ID() As Integer
        Get
            ID = m_nID
        End Get
    End Property

    ''' <summary>
    ''' Assigning a group copies its ID, Tee, Time and SubTee. Assigning Nothing resets only ID to 0
    ''' and leaves the other values as they were.
    ''' </summary>
    Public Property PairingGroup() As CPairingGroup
        Get
            Return m_objPairingGroup
        End Get
        Set(ByVal Value As CPairingGroup)
            m_objPairingGroup = Value
            If Not Value Is Nothing Then
                m_nID = Value.PairingGroupID
                m_nTee = Value.Tee
                m_dtTime = Value.Time
                m_szSubTee = Value.SubTee
            Else
                m_nID = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning a flight copies its ID and Name. Assigning Nothing resets only ID.
    ''' </summary>
    Public Property Flight() As CFlight
        Get
            Return m_objFlight
        End Get
        Set(ByVal Value As CFlight)
            m_objFlight = Value
            If Not Value Is Nothing Then
                m_nID = Value.FlightID
                m_szName = Value.Name
            Else
                m_nID = 0
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning a team copies its ID and Name. Assigning Nothing resets only ID.
    ''' </summary>
    Public Property Team() As CTeam
        Get
            Return m_objTeam
        End Get
        Set(ByVal Value As CTeam)
            m_objTeam = Value
            If Not Value Is Nothing Then
                m_nID = Value.TeamID
                m_szName = Value.Name
            Else
                m_nID = 0
            End If
        End Set
    End Property


    Public Property Name() As String
        Get
            Return m_szName
        End Get
        Set(ByVal Value As String)
            m_szName = Value
        End Set
    End Property

    Public Property Time() As Date
        Get
            Return m_dtTime
        End Get
        Set(ByVal Value As Date)
            m_dtTime = Value
        End Set
    End Property

    Public Property Tee() As Integer
        Get
            Return m_nTee
        End Get
        Set(ByVal Value As Integer)
            m_nTee = Value
        End Set
    End Property


    Public Property SubTee() As String
        Get
            Return m_szSubTee
        End Get
        Set(ByVal Value As String)
            m_szSubTee = Value
        End Set
    End Property

    Public ReadOnly Property Members() As CGroupCacheItemMembers
        Get
            Members = m_objMembers
        End Get
    End Property

    ''' <summary>
    ''' Returns True when there are no slots or every slot is a placeholder.
    ''' </summary>
    Public Function IsEmpty() As Boolean
        Dim i As Integer

        IsEmpty = True
        If Members.Count > 0 Then
            For i = 0 To Members.Count - 1
                If TypeOf (Members.Item(i)) IsNot Integer Then
                    IsEmpty = False
                    Exit For
                End If
            Next
        End If
    End Function


    Public Property GroupNumber() As Integer
        Get
            Return Me.m_nGroupNumber
        End Get
        Set(ByVal Value As Integer)
            Me.m_nGroupNumber = Value
        End Set
    End Property

End Class

''' <summary>
''' Orders slots within one group. Empty slots always go last, and real members are ranked by
''' CGroupStatistics using their IDs and display names. Stats and Members must both be set before
''' sorting.
''' </summary>
Public Class CGroupCacheItemMembersSort : Implements IComparer

    Private m_objStats As CGroupStatistics
    Private m_objMembers As CGroupCacheItemMembers

    Public Property Members() As CGroupCacheItemMembers
        Get
            Return m_objMembers
        End Get
        Set(ByVal Value As CGroupCacheItemMembers)
            m_objMembers = Value
        End Set
    End Property

    Public Property Stats() As CGroupStatistics
        Get
            Return m_objStats
        End Get
        Set(ByVal Value As CGroupStatistics)
            m_objStats = Value
        End Set
    End Property

    Public Sub New(ByVal objStats As CGroupStatistics, ByVal objMembers As CGroupCacheItem)
        m_objStats = objStats
    End Sub

    ''' <summary>
    ''' Team and match numbers are zero-padded to eight digits so that text order follows numeric
    ''' order. For example, 42 becomes "00000042" and sorts before "00000100". Other slot contents
    ''' give Nothing.
    ''' </summary>
    Private Function GetName(ByVal nIndex As Integer) As String
        Dim objMember As Object

        objMember = m_objMembers.Item(nIndex)

        If TypeOf objMember Is CTournamentPlayer Then
            GetName = CType(objMember, CTournamentPlayer).NameFull

        ElseIf TypeOf objMember Is CTeam Then
            GetName = CType(objMember, CTeam).Number.ToString("00000000")

        ElseIf TypeOf objMember Is CMatch Then
            GetName = CType(objMember, CMatch).MatchNumber.ToString("00000000")
        End If

    End Function

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim nIDX As Integer
        Dim nIDy As Integer
        Dim nIndexX As Integer
        Dim nIndexY As Integer

        ' Placeholders rank after any member, and two placeholders are equal, so empty slots
        ' collect at the end.
        If TypeOf (x) Is Integer AndAlso TypeOf (y) Is Integer Then
            Compare = 0
        ElseIf TypeOf (x) Is Integer Then
            Compare = 1
        ElseIf TypeOf (y) Is Integer Then
            Compare = -1
        Else
            ' Each object's slot in Members is located first, because its ID and name are read by
            ' index.
            nIndexX = m_objMembers.IndexOf(x)
            nIndexY = m_objMembers.IndexOf(y)

            nIDX = m_objMembers.ID(nIndexX)
            nIDy = m_objMembers.ID(nIndexY)

            Compare = m_objStats.Compare(nIDX, nIDy, GetName(nIndexX), GetName(nIndexY))

        End If
    End Function

End Class

''' <summary>
''' Orders groups on a pairing sheet, either by time, then tee, then subtee, or by tee, then subtee,
''' then time.
''' </summary>
Public Class CGroupCachePairingsSort : Implements IComparer

    Private m_bTimeTee As Boolean
    Private m_objCache As CGroupCache

    ''' <summary>
    ''' bTimeTee set to True selects time-first order; False selects tee-first order.
    ''' </summary>
    Public Sub New(ByVal bTimeTee As Boolean, ByVal objCache As CGroupCache)
        m_bTimeTee = bTimeTee
        m_objCache = objCache
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim objX As CGroupCacheItem = CType(x, CGroupCacheItem)
        Dim objY As CGroupCacheItem = CType(y, CGroupCacheItem)

        If m_bTimeTee Then
            Compare = objX.Time.CompareTo(objY.Time)
            If Compare = 0 Then
                Compare = objX.Tee.CompareTo(objY.Tee)
            End If
            If Compare = 0 Then
                Compare = String.Compare(objX.SubTee, objY.SubTee)
            End If
        Else
            Compare = objX.Tee.CompareTo(objY.Tee)
            If Compare = 0 Then
                Compare = String.Compare(objX.SubTee, objY.SubTee)
            End If
            If Compare = 0 Then
                Compare = objX.Time.CompareTo(objY.Time)
            End If
        End If

        ' Remaining ties fall to GroupNumber and then to each item's index in the cache. For
        ' example, two 8:00 groups on tee 1 are ordered by group number, and only if that also
        ' ties by where they sit in the cache.
        If Compare = 0 Then
            Compare = objX.GroupNumber.CompareTo(objY.GroupNumber)
            If Compare = 0 Then
                Compare = m_objCache.IndexOf(objX).CompareTo(m_objCache.IndexOf(objY))
            End If
        End If

    End Function


End Class
