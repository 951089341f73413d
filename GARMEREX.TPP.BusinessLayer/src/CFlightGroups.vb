' Groups a tournament's players or teams into flights. CFlightGroups loads the tournament's flight
' groups from the FlightGroupList function, and it creates, finds and deletes them.
' CFlightGroupRounds and CFlightGroupTieBreakRanges load each group's rounds and tie-break ranges,
' keyed by the group ID. CFlightMember holds one player or team at a position in a flight, checks
' uniqueness through a stored procedure and saves itself. CFlightList keeps CFlightListItem
' entries that refer to a flight by ID and number, and optionally to a match group round; the
' objects are resolved lazily through the owning flight group and tournament. Each child
' collection receives its owner in the constructor and loads only after the owner is stored,
' because its SQL, ID value or row loading read that owner.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Utilities
Imports System.Math
Imports System.Data.SqlClient

''' <summary>
''' One member of a flight: a tournament player or a team, with a position. It keeps both the
''' resolved objects and their integer IDs, so a member can be filled from IDs and resolved later.
''' Every lookup and every SQL call goes through the flight back-reference.
''' </summary>
Public Class CFlightMember
    Implements IDisposable

#Region "Container"

    ''' <summary>
    ''' Back-reference to the owning flight. IsUnique, Update and the ID-based LoadValues
    ''' dereference it, so it must be set by the constructor or SetFlight before they run.
    ''' </summary>
    Private m_objFlight As CFlight
    Friend Sub SetFlight(ByVal obj As CFlight)
        m_objFlight = obj
    End Sub
    Public Function Flight() As CFlight
        Return m_objFlight
    End Function
#End Region

#Region "Public Properties"

#Region "Input Parameters"
    Private m_nID As Integer
    ''' <summary>
    ''' Internal writable view of the same field that FlightMemberID exposes read-only to outside
    ''' callers.
    ''' </summary>
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property
    Public ReadOnly Property FlightMemberID() As Integer
        Get
            Return m_nID
        End Get
    End Property

    Private m_nPosition As Integer
    Public Property Position() As Integer
        Get
            Return m_nPosition
        End Get
        Set(ByVal Value As Integer)
            m_nPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' Cached player ID, kept beside the object so the player can be resolved on first access; 0
    ''' means no player.
    ''' </summary>
    Private m_nTournamentPlayerID As Integer
    Private m_objTournamentPlayer As CTournamentPlayer
    Public Property TournamentPlayer() As CTournamentPlayer
        Get
            ' Lazy lookup that runs only when no object is cached and a positive ID was loaded. It
            ' finds the player by ID in the tournament's player list, reached through Flight,
            ' FlightGroup and Tournament. If Find returns Nothing, the lookup is tried again on
            ' the next read.
            If m_objTournamentPlayer Is Nothing And m_nTournamentPlayerID > 0 Then
                m_objTournamentPlayer = Flight.FlightGroup.Tournament.Players.Find(m_nTournamentPlayerID, TPPTournamentPlayerFind.ID)
            End If
            Return m_objTournamentPlayer
        End Get
        Set(ByVal Value As CTournamentPlayer)
            m_objTournamentPlayer = Value
            ' Clearing the player also resets the cached ID to 0, so the lazy getter does not
            ' bring back the old player.
            If Value Is Nothing Then
                m_nTournamentPlayerID = 0
            Else
                m_nTournamentPlayerID = m_objTournamentPlayer.ID
            End If
        End Set
    End Property

    Private m_nTeamId As Integer
    Private m_objTeam As CTeam
    ''' <summary>
    ''' Unlike TournamentPlayer, this getter does no lookup. The team is filled only by the setter
    ''' or by LoadValues.
    ''' </summary>
    Public Property Team() As CTeam
        Get
            Return m_objTeam
        End Get
        Set(ByVal Value As CTeam)
            m_objTeam = Value
        End Set
    End Property

#End Region

#End Region

#Region "Constructors"
    Friend Sub New(ByVal objFlight As CFlight)
        m_objFlight = objFlight
    End Sub
#End Region

#Region "IDisposable Implementation"
    ''' <summary>
    ''' Only drops the references to the flight, player and team; nothing is removed from the
    ''' database.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ''So that the Garbage Collector can reclaim them
        m_objFlight = Nothing
        m_objTournamentPlayer = Nothing
        m_objTeam = Nothing
    End Sub
#End Region


#Region "Public Methods"
    Public Function IsUnique() As Boolean
        Try
            Dim nPlayerID As Integer, nTeamID As Integer
            If Not m_objTournamentPlayer Is Nothing Then
                ' The player is identified here by TournamentPlayerID, not by the ID that the lazy
                ' getter and the setter use.
                nPlayerID = m_objTournamentPlayer.TournamentPlayerID
            End If
            If Not m_objTeam Is Nothing Then
                nTeamID = m_objTeam.ID
            End If

            Dim objSqlCommand As New SqlCommand("FlightMemberIsUnique")
            With objSqlCommand
                With .Parameters
                    .Add("@nFlightMemberID", m_nID)
                    .Add("@nFlightID", m_objFlight.ID)
                    .Add("@nTournamentPlayerID", nPlayerID)
                    .Add("@nTeamID", nTeamID)
                    ' This Add overload takes a type rather than a value, so @bUnique starts
                    ' without a value. It is made InputOutput below so the procedure's result can
                    ' be read back.
                    .Add("@bUnique", SqlDbType.Bit)
                End With
                .Parameters("@bUnique").Direction = ParameterDirection.InputOutput
                Try
                    TPPDatabase.ExecuteStoredProc(objSqlCommand)
                    ' The Finally block still runs after this Return, so the command is disposed
                    ' only after the result has been read.
                    Return CBool(.Parameters("@bUnique").Value)
                Catch exc As Exception
                    Throw New TPPBusinessLayerException(exc)
                Finally
                    .Dispose()
                End Try
            End With
        Catch exc As Exception
            Throw New TPPBusinessLayerException(exc)
        End Try
    End Function


    Public Sub Update()
        Try
            If IsUnique() Then
                Dim objSqlCommand As New SqlCommand("FlightMemberUpdate")
                Dim nPlayerID As Integer, nTeamID As Integer
                If Not m_objTournamentPlayer Is Nothing Then
                    nPlayerID = m_objTournamentPlayer.TournamentPlayerID
                End If
                If Not m_objTeam Is Nothing Then
                    nTeamID = m_objTeam.ID
                End If
                With objSqlCommand
                    With .Parameters
                        .Add("@nFlightMemberID", m_nID)
                        .Add("@nFlightID", m_objFlight.ID)
                        .Add("@nTournamentPlayerID", nPlayerID)
                        .Add("@nTeamID", nTeamID)
                        .Add("@nPosition", m_nPosition)
                        .Add("@bUpdateMatches", SqlDbType.Bit)
                    End With
                    .Parameters("@bUpdateMatches").Value = True
                    ' ID and position are InputOutput, so whatever the procedure leaves in them is
                    ' copied back into the fields. A member sent with ID 0, for example,
                    ' afterwards holds the ID the procedure returned.
                    .Parameters("@nFlightMemberID").Direction = ParameterDirection.InputOutput
                    .Parameters("@nPosition").Direction = ParameterDirection.InputOutput
                    Try
                        TPPDatabase.ExecuteStoredProc(objSqlCommand)
                        m_nID = CType(.Parameters("@nFlightMemberID").Value, Integer)
                        m_nPosition = CType(.Parameters("@nPosition").Value, Integer)
                    Catch exc As Exception
                        Throw New TPPBusinessLayerException(exc)
                    Finally
                        .Dispose()
                    End Try
                End With
                Dim objMatchGroups As CMatchGroups = m_objFlight.FlightGroup.Tournament.MatchGroups
                For Each objMG As CMatchGroup In objMatchGroups
                    If objMG.FlightID = m_objFlight.ID Then
                        Dim objRds As CMatchGroupRounds = objMG.Rounds
                        For Each objRd As CMatchGroupRound In objRds
                            Dim objMatches As CMatches = objRd.Matches
                        Next
                    End If
                Next
                objSqlCommand = Nothing
            Else
                Throw New UniqueIndexException("FlightMember")
            End If
        Catch exc As Exception
            Throw New TPPBusinessLayerException(exc)
        End Try


    End Sub

    ''' <summary>
    ''' Fills the member from raw IDs, and both IDs are always stored. The player takes precedence:
    ''' a team is looked up in the flight group's team group only when the player ID is 0 or less. A
    ''' call with both IDs positive therefore caches only the player object.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal nTournamentPlayerID As Integer, ByVal nTeamID As Integer, ByVal nPosition As Integer)
        m_nID = nID
        m_nPosition = nPosition
        m_nTournamentPlayerID = nTournamentPlayerID
        m_nTeamId = nTeamID
        If nTournamentPlayerID > 0 Then
            m_objTournamentPlayer = m_objFlight.FlightGroup.Tournament.Players.Find(m_nTournamentPlayerID, TPPTournamentPlayerFind.ID)
        ElseIf m_nTeamId > 0 Then
            m_objTeam = m_objFlight.FlightGroup.TeamGroup.Teams.Find(m_nTeamId)
        End If
    End Sub
    ''' <summary>
    ''' Object-based variant that stores the objects as passed and takes their IDs. A Nothing
    ''' argument leaves the matching ID field at its previous value.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal objTournamentPlayer As CTournamentPlayer, ByVal objTeam As CTeam, ByVal nPosition As Integer)
        m_nID = nID
        m_nPosition = nPosition
        m_objTournamentPlayer = objTournamentPlayer
        If Not objTournamentPlayer Is Nothing Then
            m_nTournamentPlayerID = objTournamentPlayer.ID
        End If
        m_objTeam = objTeam
        If Not objTeam Is Nothing Then
            m_nTeamId = objTeam.ID
        End If
    End Sub

#End Region


End Class
''' <summary>
''' Entry in a flight group's flight list. It refers to one flight, and optionally one match group
''' round, by ID and flight number. The objects themselves are resolved on demand through the owning
''' flight group, so an item loaded with IDs only becomes usable once its container is set.
''' </summary>
Public Class CFlightListItem

#Region "Container"
    Private m_objFlightGroup As CFlightGroup
    Friend Sub SetFlightGroup(ByVal obj As CFlightGroup)
        m_objFlightGroup = obj
    End Sub
    Public Function FlightGroup() As CFlightGroup
        Return m_objFlightGroup
    End Function
#End Region

#Region "Parent MatchGroupRound"
    Private m_objMatchGroupRound As CMatchGroupRound
#End Region

#Region "Sibling Flight"
    ''' <summary>
    ''' IDs and number as loaded from rows. The flight number is the first sort key in Compare, and
    ''' a round ID of 0 means the item is not tied to a match group round.
    ''' </summary>
    Private m_nFlightID As Integer
    Private m_nFlightNumber As Integer
    Private m_nMatchGroupRoundID As Integer
    Private m_objFlight As CFlight
#End Region

#Region "Public Properties"

#Region "Set either the MatchGroupRound object or the Flight object"
    Public Property Flight() As CFlight
        Get
            ' On first read, resolves the flight from the flight group's Flights by m_nFlightID.
            ' Without a flight group it stays Nothing.
            If m_objFlight Is Nothing Then
                If Not m_objFlightGroup Is Nothing Then
                    m_objFlight = m_objFlightGroup.Flights.Find(m_nFlightID)
                End If
            End If
            Return m_objFlight
        End Get
        Set(ByVal Value As CFlight)
            ' The setter does nothing when the value is Nothing or the item has no flight group.
            ' Items must therefore be built with their container before a flight is assigned.
            If Not Value Is Nothing And Not m_objFlightGroup Is Nothing Then
                m_objFlight = Value
                m_nFlightID = Value.ID
                m_nFlightNumber = Value.Number
            End If
        End Set
    End Property

    Public Property MatchGroupRound() As CMatchGroupRound
        Get
            If m_objMatchGroupRound Is Nothing Then
                If Not m_objFlightGroup Is Nothing Then
                    ' Resolved with FindMatchGroupRound over the tournament's match groups, using
                    ' the stored round ID.
                    m_objMatchGroupRound = FindMatchGroupRound(m_objFlightGroup.Tournament.MatchGroups, m_nMatchGroupRoundID)
                End If
            End If
            Return m_objMatchGroupRound
        End Get
        Set(ByVal Value As CMatchGroupRound)
            If Not Value Is Nothing And Not m_objFlightGroup Is Nothing Then
                ' Setting a round also replaces the flight with the one that owns the round's
                ' match group, keeping the flight and round fields consistent. The same no-op rule
                ' applies as in the Flight setter.
                m_objFlight = Value.MatchGroup.Flight
                m_nFlightID = m_objFlight.ID
                m_nFlightNumber = m_objFlight.Number
                m_objMatchGroupRound = Value
                m_nMatchGroupRoundID = Value.ID
            End If
        End Set
    End Property

#End Region
    Friend ReadOnly Property FlightNumber() As Integer
        Get
            Return m_nFlightNumber
        End Get
    End Property
    Public ReadOnly Property FlightID() As Integer
        Get
            Return m_nFlightID
        End Get
    End Property
    Public ReadOnly Property MatchGroupRoundID() As Integer
        Get
            Return m_nMatchGroupRoundID
        End Get
    End Property


#End Region

#Region "Constructors"
    Friend Sub New(ByVal objFlightGroup As CFlightGroup)
        m_objFlightGroup = objFlightGroup
    End Sub
#End Region

#Region "Dispose"
    ''' <summary>
    ''' Resets the container and the flight fields; the round fields are left unchanged. Integers
    ''' assigned Nothing become 0, and any exception raised here is caught and ignored.
    ''' </summary>
    Public Sub Dispose()
        'These are just called in case the developer forgot to call these before calling dispose. 
        Try
            m_objFlightGroup = Nothing
            m_objFlight = Nothing
            m_nFlightID = Nothing
            m_nFlightNumber = Nothing
        Catch exc As Exception
        End Try
    End Sub
#End Region

#Region "11-09-2005 - Bug Item 4205 - Compare function that will return the difference needed for sorting."
    ''' <summary>
    ''' Orders items by flight number, then by flight ID; the round ID is not considered, so two
    ''' items for the same flight compare equal even if tied to different rounds. Example: number 2,
    ''' ID 7 against number 2, ID 5 gives 1. Number 1, ID 9 against number 2, ID 3 gives -1, because
    ''' the number decides first.
    ''' </summary>
    Friend Function Compare(ByVal objOther As CFlightListItem) As Integer
        Dim nNumber As Integer = objOther.FlightNumber
        Dim nID As Integer = objOther.FlightID

        If m_nFlightNumber < nNumber Then
            Return -1
        ElseIf m_nFlightNumber > nNumber Then
            Return 1
        Else
            If m_nFlightID < nID Then
                Return -1
            ElseIf m_nFlightID > nID Then
                Return 1
            End If
        End If
        Return 0
    End Function
#End Region

#Region "Loading method"
    ''' <summary>
    ''' These loaders set only the numeric fields; the objects are resolved later by the lazy
    ''' getters.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nFlightID As Integer, ByVal nFlightNumber As Integer)
        m_nFlightID = nFlightID
        m_nFlightNumber = nFlightNumber
    End Sub
    Protected Friend Sub LoadValues(ByVal nFlightID As Integer, ByVal nFlightNumber As Integer, ByVal nMatchGroupRoundID As Integer)
        m_nFlightID = nFlightID
        m_nFlightNumber = nFlightNumber
        m_nMatchGroupRoundID = nMatchGroupRoundID
    End Sub
    ''' <summary>
    ''' Goes through the Flight setter, so nothing is stored if the item has no flight group.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal objFlight As CFlight)
        Me.Flight = objFlight
    End Sub
    ''' <summary>
    ''' Sets the flight from the round's match group, then the round itself. The round setter
    ''' assigns the flight again from the same source.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal objMatchGroupRound As CMatchGroupRound)
        Me.Flight = objMatchGroupRound.MatchGroup.Flight
        Me.MatchGroupRound = objMatchGroupRound
    End Sub
#End Region

End Class
#Region "11-09-2005 - Bug Item 4205 - Support sorting by Flight Number and Flight ID."
''' <summary>
''' IComparer wrapper for sorting CFlightListItem objects in the order given by
''' CFlightListItem.Compare. Both arguments are cast, so objects of any other type throw
''' InvalidCastException.
''' </summary>
Friend Class FlightSortFunction
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim objX As CFlightListItem = CType(x, CFlightListItem)
        Return objX.Compare(CType(y, CFlightListItem))
    End Function
End Class
#End Region
''' <summary>
''' In-memory list of a flight group's flight entries, built on TPPList and keyed by FlightID. It
''' supplies no SQL text, table name or stored procedures of its own; those members return Nothing.
''' Items are added from flights, from match group rounds or from another list.
''' </summary>
Public Class CFlightList
    Inherits TPPList

#Region "Container"

    Private m_objFlightGroup As CFlightGroup
    Friend Sub SetFlightGroup(ByVal obj As CFlightGroup)
        m_objFlightGroup = obj
    End Sub
    Public Function FlightGroup() As CFlightGroup
        Return m_objFlightGroup
    End Function

#End Region

#Region "Description properties"
    Protected Overrides ReadOnly Property IDParameterName() As String
        Get
            Return Nothing
        End Get
    End Property
    Protected Overrides ReadOnly Property SelectSQL() As String
        Get
            Return Nothing
        End Get
    End Property
    Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
        Get
            Return Nothing
        End Get
    End Property
    Protected Overrides ReadOnly Property ClearStoredProcedure() As String
        Get
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing, which as an Integer is 0.
    ''' </summary>
    Protected Overrides ReadOnly Property IDValue() As Integer
        Get
            Return Nothing
        End Get
    End Property
#End Region
    
    ''' <summary>
    ''' Reuses the passed item or creates one bound to this list's flight group, then fills its IDs
    ''' from the row. A null MatchGroupRoundID becomes 0.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try
            Dim objFLI As CFlightListItem = CType(objObject, CFlightListItem)
            If objFLI Is Nothing Then
                objFLI = New CFlightListItem(Me.m_objFlightGroup)
            End If
            objFLI.LoadValues(CType(dr("FlightID"), Integer), CType(dr("FlightNumber"), Integer), CType(SQLServer.NullToValue(dr("MatchGroupRoundID"), 0), Integer))
            Return objFLI
        Catch exc As Exception
            Throw New TPPBusinessLayerException(exc)
        End Try
    End Function
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "FlightID"
        End Get
    End Property

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Adds an entry for a flight of this list's flight group. A flight already present by
    ''' FlightID, or one from another flight group, raises UniqueIndexException named with
    ''' TableName, which is Nothing here; the exception is wrapped in TPPBusinessLayerException. If
    ''' the flight or the container is Nothing, nothing is added and the function returns Nothing.
    ''' </summary>
    Public Overloads Function Add(ByVal FlightObject As CFlight) As CFlightListItem
        Try
            If Not FlightObject Is Nothing And Not m_objFlightGroup Is Nothing Then
                Dim objFli As CFlightListItem = Me.Find(FlightObject.ID, TPPFlightListFind.FlightID)
                If m_objFlightGroup.ID <> FlightObject.FlightGroup.ID Then Throw New UniqueIndexException(Me.TableName)
                If objFli Is Nothing Then
                    Dim objNewFLI As New CFlightListItem(Me.m_objFlightGroup)
                    objNewFLI.LoadValues(FlightObject)
                    MyBase.Add(objNewFLI)
                    Return objNewFLI
                Else
                    Throw New UniqueIndexException(Me.TableName)
                End If
            End If
        Catch exc As Exception
            Throw New TPPBusinessLayerException(exc)
        End Try
    End Function
    ''' <summary>
    ''' Same rules, keyed by match group round: duplicates are found by MatchGroupRoundID, and the
    ''' round's flight group is reached through its match group and that group's flight.
    ''' </summary>
    Public Overloads Function Add(ByVal MatchGroupRound As CMatchGroupRound) As CFlightListItem
        Try
            If Not MatchGroupRound Is Nothing And Not m_objFlightGroup Is Nothing Then
                Dim objFli As CFlightListItem = Me.Find(MatchGroupRound.ID, TPPFlightListFind.MatchGroupRoundID)
                If m_objFlightGroup.ID <> MatchGroupRound.MatchGroup.Flight.FlightGroup.ID Then Throw New UniqueIndexException(Me.TableName)
                If objFli Is Nothing Then
                    Dim objNewFLI As New CFlightListItem(Me.m_objFlightGroup)
                    objNewFLI.LoadValues(MatchGroupRound)
                    MyBase.Add(objNewFLI)
                    Return objNewFLI
                Else
                    Throw New UniqueIndexException(Me.TableName)
                End If
            End If
        Catch exc As Exception
            Throw New TPPBusinessLayerException(exc)
        End Try
    End Function
    ''' <summary>
    ''' Adds the given instance itself, not a copy, and rebinds it to this list's flight group. An
    ''' item taken from another list is therefore afterwards bound to this list's flight group.
    ''' </summary>
    Protected Friend Overloads Function Add(ByVal objFLI As CFlightListItem) As CFlightListItem
        objFLI.SetFlightGroup(Me.m_objFlightGroup)
        MyBase.Add(objFLI)
        Return objFLI
    End Function
    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CFlightListItem
        Get
            Return CType(MyBase.Item(Index), CFlightListItem)
        End Get
    End Property
    ''' <summary>
    ''' When no item matches, Find returns Nothing, and the result is whatever the base IndexOf
    ''' gives for Nothing.
    ''' </summary>
    Public Overloads Function IndexOf(ByVal nID As Integer, Optional ByVal nMethod As TPPFlightListFind = TPPFlightListFind.FlightID) As Integer
        Dim objFI As CFlightListItem = Find(nID, nMethod)
        IndexOf = MyBase.IndexOf(objFI)
    End Function
    ''' <summary>
    ''' Searches by the named property through the base FindByProperty. An enum value other than the
    ''' two handled here returns Nothing.
    ''' </summary>
    Public Overloads Function Find(ByVal nID As Integer, Optional ByVal nMethod As TPPFlightListFind = TPPFlightListFind.FlightID) As CFlightListItem
        Select Case nMethod
            Case TPPFlightListFind.FlightID
                Return CType(MyBase.FindByProperty(nID, "FlightID", CallType.Get), CFlightListItem)
            Case TPPFlightListFind.MatchGroupRoundID
                Return CType(MyBase.FindByProperty(nID, "MatchGroupRoundID", CallType.Get), CFlightListItem)
        End Select
    End Function
    ''' <summary>
    ''' Looks the item up by flight ID, then removes it using the flight ID's string form as the
    ''' key, matching KeyFieldName.
    ''' </summary>
    Public Overloads Sub Remove(ByVal nID As Integer)
        Dim objFI As CFlightListItem = Find(nID)
        If Not objFI Is Nothing Then
            MyBase.Remove(CStr(objFI.FlightID))
        End If
    End Sub

    ''' <summary>
    ''' The flight group is stored before Load because LoadDataObject reads it when creating items.
    ''' </summary>
    Public Sub New(ByVal objFG As CFlightGroup)
        m_objFlightGroup = objFG
        MyBase.Load()
    End Sub
    Public Overloads Sub Dispose()
        m_objFlightGroup = Nothing
        MyBase.Dispose()
    End Sub
    ''' <summary>
    ''' Counts the entries tied to a round, that is, those with a round ID above 0. The implicit
    ''' return variable starts at 0, so an empty list gives 0.
    ''' </summary>
    Public Function CountMatch() As Integer
        For Each objFLI As CFlightListItem In Me
            If objFLI.MatchGroupRoundID > 0 Then CountMatch += 1
        Next
    End Function
    ''' <summary>
    ''' Checks that every item in this list has an item in the other list with the same flight
    ''' number and flight ID, stopping at the first miss. Only this list's items are searched for.
    ''' So if this list holds number 1, ID 10 and the other holds that entry plus number 2, ID 20,
    ''' the result is True. An empty list equals Nothing or another empty list; a non-empty list
    ''' never equals Nothing.
    ''' </summary>
    Public Overridable Function IsEqual(ByVal objFlightList As CFlightList) As Boolean
        Dim bIsEqual As Boolean = True
        Dim bFounded As Boolean
        If Me.Count > 0 Then
            If objFlightList Is Nothing Then
                bIsEqual = False
            Else
                For Each objFLI As CFlightListItem In Me
                    For Each objFLI2 As CFlightListItem In objFlightList
                        bFounded = (objFLI.Compare(objFLI2) = 0)
                        If bFounded Then Exit For
                    Next
                    bIsEqual = (bFounded) And bIsEqual
                    If Not bIsEqual Then Exit For
                Next
            End If
        Else
            If objFlightList Is Nothing Then
                bIsEqual = True
            ElseIf objFlightList.Count = 0 Then
                bIsEqual = True
            Else
                bIsEqual = False
            End If
        End If
        Return bIsEqual
    End Function
    ''' <summary>
    ''' Collects only non-zero round IDs, so items without a round are left out. GetIDList below
    ''' includes every flight ID.
    ''' </summary>
    Public Overloads Function GetMatchGroupRoundIDList() As CGHINIDArrayList
        Dim objIDList As New CGHINIDArrayList
        For Each objFLI As CFlightListItem In Me
            If objFLI.MatchGroupRoundID > 0 Then objIDList.Add(objFLI.MatchGroupRoundID)
        Next
        Return objIDList
    End Function
    Public Function GetIDList() As CGHINIDArrayList
        Dim objIDList As New CGHINIDArrayList
        For Each objFLI As CFlightListItem In Me
            objIDList.Add(objFLI.FlightID)
        Next
        Return objIDList
    End Function
    ''' <summary>
    ''' Clears this list, then adds the other list's item instances through the CFlightListItem
    ''' overload, which rebinds each one to this list's flight group. Passing Nothing leaves this
    ''' list empty.
    ''' </summary>
    Public Sub Copy(ByVal objFlightList As CFlightList)
        ClearObject()
        Dim objFLI As CFlightListItem
        If Not objFlightList Is Nothing Then
            For Each objFLI In objFlightList
                Add(objFLI)
            Next
        End If
    End Sub
End Class
Public Class CFlightGroupTieBreakRanges
    Inherits CTieBreakRanges

#Region "Container"

    Private m_objFlightGroup As CFlightGroup

#End Region

#Region "IScore implementation"

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "FlightGroupTieBreakRanges"
        End Get
    End Property
    Protected Overrides ReadOnly Property IDParameterName() As String
        Get
            Return "@nFlightGroupID"
        End Get
    End Property
    ''' <summary>
    ''' Falls back to 0, the Integer default, when no flight group is set.
    ''' </summary>
    Protected Overrides ReadOnly Property IDValue() As Integer
        Get
            If Not m_objFlightGroup Is Nothing Then
                Return m_objFlightGroup.ID
            End If
        End Get
    End Property
    Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
        Get
            Return "FlightGroupTieBreakRangesUpdate"
        End Get
    End Property
    Protected Overrides ReadOnly Property ClearStoredProcedure() As String
        Get
            Return "FlightGroupTieBreakRangesDelete"
        End Get
    End Property
    Protected Overrides ReadOnly Property SelectSQL() As String
        Get
            ' Without a flight group the property returns Nothing. The group ID is concatenated
            ' into the text as an integer.
            If Not m_objFlightGroup Is Nothing Then
                Return _
                    "SELECT *  " & _
                    " FROM dbo.FlightGroupTieBreakRangesList(" & m_objFlightGroup.ID & ", 0) ORDER BY StartPosition"
            End If
        End Get
    End Property

#End Region

#Region "Constructors"
    ''' <summary>
    ''' The group must be stored before Load, because SelectSQL and IDValue read it.
    ''' </summary>
    Friend Sub New(ByVal objFlightGroup As CFlightGroup)
        m_objFlightGroup = objFlightGroup
        MyBase.Load()
    End Sub
#End Region

End Class
''' <summary>
''' A tournament's flight groups, loaded from the FlightGroupList function ordered by name and keyed
''' by FlightGroupID. Removing a group also deletes it in the database through FlightGroupDelete.
''' </summary>
Public Class CFlightGroups
    Inherits GARMEREXDataCollection

#Region "Container"

    Private m_objTournament As CTournament
    Friend Sub SetTournament(ByVal obj As CTournament)
        m_objTournament = obj
    End Sub
    Public Function Tournament() As CTournament
        Return m_objTournament
    End Function

#End Region


    ''' <summary>
    ''' Delegates the reload check for the given table and last load time to modTPPEngine.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function
    ''' <summary>
    ''' Returns Nothing when no tournament is set; otherwise it runs the query for this tournament's
    ''' ID.
    ''' </summary>
    Protected Overrides Function LoadDataTable() As System.Data.DataTable
        Try
            If Not m_objTournament Is Nothing Then
                Dim Sql As String = _
                    "SELECT *  " & _
                    " FROM dbo.FlightGroupList(" & m_objTournament.ID & ") ORDER BY [Name]"
                Return TPPDatabase.PopulateDataTable(Sql)
            End If
        Catch exc As Exception
            Throw New TPPBusinessLayerException(exc)
        End Try

    End Function
    ''' <summary>
    ''' Fills a reused or new CFlightGroup from a row. Exempt defaults to False and TeamGroupID to 0
    ''' when null. The team group is passed to LoadValues as Nothing and assigned afterwards from
    ''' the tournament's team groups, only for a positive ID.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try
            Dim nTeamGroupID As Integer
            Dim objFlightGroup As CFlightGroup = CType(objObject, CFlightGroup)
            If objFlightGroup Is Nothing Then
                objFlightGroup = New CFlightGroup(m_objTournament)
            End If

            objFlightGroup.LoadValues(Convert.ToInt32(dr("FlightGroupID")), _
                dr("Name").ToString, _
                Convert.ToInt32(dr("FlightSize")), _
                CType(dr("FlightMethod"), TPPFlightMethod), _
                CType(dr("FlightSizeMethod"), TPPFlightSizeMethod), _
                Convert.ToBoolean(dr("Players")), _
                CType(dr("ScoreType"), TPPScoreType), _
                CType(dr("TieBreakMethod"), TPPTieBreakMethod), _
                Convert.ToBoolean(dr("GroupByGender")), _
                Convert.ToBoolean(SQLServer.NullToValue(dr("Exempt"), False)), _
                Nothing)

            nTeamGroupID = CType(SQLServer.NullToValue(dr("TeamGroupID"), 0), Integer)
            If nTeamGroupID > 0 Then
                objFlightGroup.TeamGroup = m_objTournament.TeamGroups.Find(nTeamGroupID)
            End If

            Return objFlightGroup
        Catch exc As Exception
            Throw New TPPBusinessLayerException(exc)
        End Try
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "FlightGroup"
        End Get
    End Property
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "FlightGroupID"
        End Get
    End Property
    Protected Overrides ReadOnly Property CollectionObject() As GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property
    ''' <summary>
    ''' Creates and saves a new flight group. With CreateUniqueName False, the name must not already
    ''' exist, or UniqueIndexException is raised. With True, the name lookup is skipped and the flag
    ''' is passed on to Update. An optional round list is copied into the new group before Update,
    ''' the group is added under the ID it holds after Update, and every failure is wrapped in
    ''' TPPBusinessLayerException.
    ''' </summary>
    Public Overloads Function Add(ByVal GroupName As String, ByVal FlightSize As Integer, _
                                   ByVal FlightMethod As TPPFlightMethod, ByVal FlightSizeMethod As TPPFlightSizeMethod, ByVal Players As Boolean, _
                                   ByVal ScoreType As TPPScoreType, ByVal TieBreakMethod As TPPTieBreakMethod, _
                                   ByVal GroupbyGender As Boolean, ByVal ExemptFirst As Boolean, Optional ByVal TeamGroup As CTeamGroup = Nothing, Optional ByVal RoundList As CRoundList = Nothing, Optional ByVal CreateUniqueName As Boolean = True) As CFlightGroup
        Dim objFlightGroup As CFlightGroup
        Try
            ' When the lookup is skipped, objFlightGroup stays Nothing, so the True case always
            ' goes on to create a group.
            If Not CreateUniqueName Then objFlightGroup = Find(GroupName)
            If objFlightGroup Is Nothing Then
                Dim objFlightGroupNew As New CFlightGroup(m_objTournament)
                objFlightGroupNew.LoadValues(0, GroupName, FlightSize, FlightMethod, FlightSizeMethod, _
                                Players, ScoreType, TieBreakMethod, GroupbyGender, ExemptFirst, TeamGroup)
                If Not RoundList Is Nothing Then
                    objFlightGroupNew.RoundList.Copy(RoundList)
                End If
                objFlightGroupNew.Update(CreateUniqueName)
                MyBase.Add(objFlightGroupNew, objFlightGroupNew.ID)
                Return objFlightGroupNew
            Else
                objFlightGroup = Nothing
                Throw New UniqueIndexException(Me.TableName)
            End If
        Catch exc As Exception
            Throw New TPPBusinessLayerException(exc)
        End Try
    End Function
    ''' <summary>
    ''' Adds an existing group, rebinding it to this tournament and keying it by its current ID.
    ''' </summary>
    Protected Friend Overloads Function Add(ByVal objFlightGroup As CFlightGroup) As CFlightGroup
        objFlightGroup.SetTournament(m_objTournament)
        MyBase.Add(objFlightGroup, objFlightGroup.ID)
        Return objFlightGroup
    End Function

    ''' <summary>
    ''' Builds a group from a row, resets its ID to 0 and calls Update(True), then adds it under the
    ''' ID it holds afterwards. The row's own FlightGroupID is not kept.
    ''' </summary>
    Friend Overloads Function Add(ByVal dr As System.Data.DataRow) As CFlightGroup
        Dim objFG As CFlightGroup = CType(LoadDataObject(Nothing, dr), CFlightGroup)
        objFG.ID = 0
        objFG.Update(True)
        MyBase.Add(objFG, objFG.ID)
        Return objFG
    End Function


    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CFlightGroup
        Get
            Return CType(MyBase.Item(Index), CFlightGroup)
        End Get
    End Property
    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CFlightGroup
        Get
            Return CType(MyBase.Item(Key), CFlightGroup)
        End Get
    End Property

    Public Overloads Function IndexOf(ByVal FlightGroupID As Integer) As Integer
        Return MyBase.IndexOf(FlightGroupID)
    End Function

    Public Overloads Function Find(ByVal nID As Integer) As CFlightGroup
        Return CType(MyBase.Find(nID), CFlightGroup)
    End Function

    ''' <summary>
    ''' Looks the group up by its Name property; returns Nothing if there is no match.
    ''' </summary>
    Public Overloads Function Find(ByVal GroupName As String) As CFlightGroup
        Return CType(MyBase.FindByProperty(GroupName, "Name", CallType.Get), CFlightGroup)
    End Function

    ''' <summary>
    ''' Resolves the ID from the name and removes by that ID; an unknown name does nothing.
    ''' </summary>
    Public Overloads Sub Remove(ByVal GroupName As String)
        Dim objFG As CFlightGroup = Find(GroupName)
        If Not objFG Is Nothing Then
            Dim nID As Integer = objFG.ID
            objFG = Nothing
            Remove(nID)
        End If
    End Sub

    ''' <summary>
    ''' Disposes the group, then calls FlightGroupDelete with its ID. The ID is read before Dispose,
    ''' so the delete does not depend on what Dispose clears. A CommandTimeout of 0 lets the command
    ''' run without a time limit.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        If Not obj Is Nothing Then
            Dim nID As Integer
            With CType(obj, CFlightGroup)
                nID = .ID
                .Dispose()
            End With
            Dim objSqlCommand As New SqlCommand("FlightGroupDelete")
            With objSqlCommand
                .Parameters.Add("@nFlightGroupID", nID)
                .CommandTimeout = 0
                TPPDatabase.ExecuteStoredProc(objSqlCommand)
            End With
            objSqlCommand.Dispose()
            objSqlCommand = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Removes by the ID's string form, matching how groups are keyed when added.
    ''' </summary>
    Public Overloads Sub Remove(ByVal nID As Integer)
        MyBase.Remove(CStr(nID))
    End Sub

    ''' <summary>
    ''' The tournament is stored before Load because LoadDataTable and LoadDataObject read it.
    ''' </summary>
    Friend Sub New(ByVal objTournament As CTournament)
        m_objTournament = objTournament
        MyBase.Load()
    End Sub
    Public Overloads Sub Dispose()
        m_objTournament = Nothing
        MyBase.Dispose()
    End Sub
End Class
''' <summary>
''' Orders flight groups by name, ignoring case, as the True argument to String.Compare requests.
''' </summary>
Public Class CFlightGroupSort
    Implements IComparer

    Public Overridable Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim objX As CFlightGroup = CType(x, CFlightGroup)
        Dim objY As CFlightGroup = CType(y, CFlightGroup)

        Return String.Compare(objX.Name, objY.Name, True)
    End Function
End Class
Public Class CFlightGroupRounds
    Inherits CRoundList

#Region "Container"

    Private m_objFlightGroup As CFlightGroup

#End Region

    ''' <summary>
    ''' The base list is constructed with the tournament first. The flight group is stored before
    ''' Load because IDValue and SelectSQL read it.
    ''' </summary>
    Friend Sub New(ByVal objFlightGroup As CFlightGroup)
        MyBase.New(objFlightGroup.Tournament)
        m_objFlightGroup = objFlightGroup
        MyBase.Load()
    End Sub

    Protected Overrides ReadOnly Property IDParameterName() As String
        Get
            Return "@nFlightGroupID"
        End Get
    End Property
    Protected Overrides ReadOnly Property IDValue() As Integer
        Get
            If Not m_objFlightGroup Is Nothing Then
                Return m_objFlightGroup.ID
            End If
        End Get
    End Property
    Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
        Get
            Return "FlightGroupRoundsUpdate"
        End Get
    End Property
    Protected Overrides ReadOnly Property ClearStoredProcedure() As String
        Get
            Return "FlightGroupRoundsDelete"
        End Get
    End Property
    ''' <summary>
    ''' Orders rows by round and then by tournament round ID; returns Nothing when no flight group
    ''' is set.
    ''' </summary>
    Protected Overrides ReadOnly Property SelectSQL() As String
        Get
            If Not m_objFlightGroup Is Nothing Then
                Return _
                    "SELECT *  " & _
                    " FROM dbo.FlightGroupRoundsList(" & m_objFlightGroup.ID & ") ORDER BY [Round], [TournamentRoundID]"
            End If
        End Get
    End Property

End Class
