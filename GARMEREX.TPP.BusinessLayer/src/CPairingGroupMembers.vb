' Pairing groups, their members and a pairing's flights are loaded from and saved to the database,
' mostly through stored procedures. A CPairingGroup holds its tee, group number and times, and
' owns a CPairingGroupMembers collection that it creates on first use. That collection either
' queries the member list for its group or reuses a pre-fetched table filtered to the group, and
' turns each row into a CPairingGroupMember keyed by its position. A member stores only player,
' team and match IDs and looks up the matching object on demand through group, wave, pairing and
' tournament, using whichever slot the pairing type selects. CPairingFlights sends its whole
' flight list in one call as two parallel comma-joined ID lists.
Imports System.Text
Imports GARMEREX.TPP
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.ADO

''' <summary>
''' Collection of a group's members, keyed by Position as a string; the overrides below supply the
''' table, key field and row-to-object mapping to the base collection.
''' </summary>
Public Class CPairingGroupMembers
  Inherits GARMEREXDataCollection

  ''' <summary>
  ''' Back-reference to the owning group: supplies the group ID for SQL, the pairing type, and the
  ''' group given to each new member.
  ''' </summary>
  Private m_objPairingGroup As CPairingGroup

  Friend Sub SetPairingGroup(obj As CPairingGroup)
    m_objPairingGroup = obj
  End Sub
  Public Function Group() As CPairingGroup
    Group = m_objPairingGroup
  End Function

  ''' <summary>
  ''' Pre-filtered member rows supplied through Load(DataTable); set only for the length of one
  ''' Load() and cleared right after it.
  ''' </summary>
  Private m_dtMembers As DataTable
  '# Performance Enhancement 2009
  '# Tee Times
  Protected Overrides Function IsUpdateRequired(szTableName As String, ByRef dtLastLoad As Date) As Boolean
    ' True whenever a supplied table is pending or no group is set, so a handed-in table is always
    ' used regardless of the timestamp; otherwise the engine decides from dtLastLoad.
    IsUpdateRequired = _
        (m_dtMembers IsNot Nothing) OrElse ((m_objPairingGroup Is Nothing) OrElse modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad))
  End Function

  Protected Overrides Function LoadDataTable() As DataTable
    Try
      ' With no group the function result is never assigned and Nothing is returned.
      If m_objPairingGroup IsNot Nothing Then
        If m_dtMembers Is Nothing Then
          ' The second argument to the list function is fixed at 0; rows come back ordered by
          ' Position.
          Dim szSQL As String = "SELECT *" & _
                          "   FROM dbo.PairingGroupMembersList(" & CStr(m_objPairingGroup.ID) & ",0)" & _
                          " ORDER BY [Position]"
          LoadDataTable = TPPDatabase.PopulateDataTable(szSQL)
        Else
          ' A pending supplied table is returned as is, with no database round trip.
          Return m_dtMembers
        End If
      End If

    Catch e As Exception
      Throw New TPPBusinessLayerException(e)
    End Try
  End Function

  Protected Overrides Function LoadDataObject(objObject As [Object], dr As DataRow) As [Object]
    Try
      ' objObject is an existing member being refreshed, or Nothing for a new row; reusing it lets
      ' LoadValues keep cached objects whose IDs have not changed.
      Dim objPairingGroupMember As CPairingGroupMember = objObject
      If objPairingGroupMember Is Nothing Then
        objPairingGroupMember = New CPairingGroupMember(m_objPairingGroup)
      End If

      ' Null IDs become 0, meaning the slot is empty; Position is converted without a null check,
      ' so a null Position makes CInt throw.
      objPairingGroupMember.LoadValues(CInt(dr("Position")), _
                      CInt(NullToValue(dr("TournamentPlayerID"), 0)), _
                      CInt(NullToValue(dr("TeamID"), 0)), _
                      CInt(NullToValue(dr("MatchID"), 0)))

      LoadDataObject = objPairingGroupMember

    Catch e As Exception
      Throw New TPPBusinessLayerException(e)
    End Try
  End Function

  Protected Overrides ReadOnly Property TableName() As String
    Get
      TableName = "PairingGroupMembers"
    End Get
  End Property

  Protected Overrides ReadOnly Property KeyFieldName() As String
    Get
      KeyFieldName = "Position"
    End Get
  End Property

  Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
    Get
      CollectionObject = Me
    End Get
  End Property

  '# Performance Enhancement 2009
  '# Tee Times
  Friend Overloads Sub Load(dtMembers As DataTable)
    ' Keeps only this group's rows from a table that may hold several groups, e.g. rows for groups
    ' 5 and 7 leave only group 5's here; Clone copies the schema only, so the rows are copied in
    ' by value.
    If dtMembers IsNot Nothing Then
      Dim adrMember() As DataRow = _
                  dtMembers.Select("PairingGroupID = " & m_objPairingGroup.PairingGroupID)

      m_dtMembers = dtMembers.Clone
      For Each drMember As DataRow In adrMember
        m_dtMembers.Rows.Add(drMember.ItemArray)
      Next
    Else
      ' Nothing makes the following load query the database instead.
      m_dtMembers = Nothing
    End If

    Load()
  End Sub
  Public Overrides Sub Load()
    ' The supplied table must still be set when the base load runs so LoadDataTable returns it;
    ' clearing it afterwards sends later reloads back to the database.
    MyBase.Load()
    m_dtMembers = Nothing
  End Sub

  '# End 'Performance Enhancement 2009'
  Private Function PairingType() As TPPPairingTypes
    ' Read through wave and pairing on each call, so the group and its wave must be set.
    PairingType = m_objPairingGroup.Wave.Pairing.Type
  End Function

  ''' <summary>
  ''' Adds only when nType matches the group's pairing type; on a mismatch it returns Nothing
  ''' without error. The row is written before the member enters the collection, so a failed write
  ''' leaves the collection unchanged.
  ''' </summary>
  Private Function Add(nPosition As Integer, nType As TPPPairingTypes, MemberObject As [Object]) As CPairingGroupMember
    Dim objPairingGroupMember As CPairingGroupMember = Find(nPosition, TPPPairingGroupMembersFind.Position)
    Dim objMatch As CMatch, objTeam As CTeam, objTP As CTournamentPlayer
    If nType = PairingType() Then
      If objPairingGroupMember Is Nothing Then
        objPairingGroupMember = New CPairingGroupMember(m_objPairingGroup)
        Select Case nType
          Case TPPPairingTypes.Players
            ' MemberObject is converted implicitly; an object of the wrong class raises an
            ' InvalidCastException.
            objTP = MemberObject
            objPairingGroupMember.LoadValues(nPosition, objTP, Nothing, Nothing)
          Case TPPPairingTypes.Match
            objMatch = MemberObject
            objPairingGroupMember.LoadValues(nPosition, Nothing, Nothing, objMatch)
          Case TPPPairingTypes.Teams
            objTeam = MemberObject
            objPairingGroupMember.LoadValues(nPosition, Nothing, objTeam, Nothing)
        End Select
        objPairingGroupMember.Update()
        ' The key is the position as a string, the same form Find uses for position lookups.
        MyBase.Add(objPairingGroupMember, CStr(objPairingGroupMember.Position))
        Add = objPairingGroupMember
      Else
        ' An occupied position is rejected rather than overwritten.
        Throw New UniqueIndexException(TableName)
      End If
    End If

  End Function

  Public Function Add(Position As Integer, TournamentPlayer As CTournamentPlayer) As CPairingGroupMember
    Add = Add(Position, TPPPairingTypes.Players, TournamentPlayer)
  End Function

  Public Function Add(Position As Integer, Match As CMatch) As CPairingGroupMember
    Add = Add(Position, TPPPairingTypes.Match, Match)
  End Function

  Public Function Add(Position As Integer, Team As CTeam) As CPairingGroupMember
    Add = Add(Position, TPPPairingTypes.Teams, Team)
  End Function

  ''' <summary>
  ''' Takes a raw ID and puts it in the slot the pairing type selects, without checking that the
  ''' object exists, e.g. a Teams pairing with Add(3, 42) stores TeamID 42 at position 3.
  ''' </summary>
  Friend Function Add(nPosition As Integer, nID As Integer) As CPairingGroupMember
    Dim objGroupMember As CPairingGroupMember = Find(nPosition, TPPPairingGroupMembersFind.Position)

    ' Only add if the member doesn't already exist:
    If objGroupMember Is Nothing Then
      objGroupMember = New CPairingGroupMember(m_objPairingGroup)
      Select Case m_objPairingGroup.Wave.Pairing.Type
        Case TPPPairingTypes.Players
          objGroupMember.LoadValues(nPosition, nID, 0, 0)
        Case TPPPairingTypes.Match
          objGroupMember.LoadValues(nPosition, 0, 0, nID)
        Case TPPPairingTypes.Teams
          objGroupMember.LoadValues(nPosition, 0, nID, 0)
      End Select
      objGroupMember.Update()
      MyBase.Add(objGroupMember, CStr(objGroupMember.Position))
      Add = objGroupMember
    Else
      Throw New UniqueIndexException(TableName)
    End If
  End Function

  ''' <summary>
  ''' Attaches an existing member to this group and collection without writing to the database.
  ''' </summary>
  Protected Friend Function Add(objPairingGroupMember As CPairingGroupMember) As CPairingGroupMember
    objPairingGroupMember.SetPairingGroup(m_objPairingGroup)
    MyBase.Add(objPairingGroupMember, objPairingGroupMember.Position)
    Add = objPairingGroupMember
  End Function

  Default Public Overloads ReadOnly Property Item(Index As Integer) As CPairingGroupMember
    Get
      Item = MyBase.Item(Index)
    End Get
  End Property

  Default Public Overloads ReadOnly Property Item(Key As String) As CPairingGroupMember
    Get
      Item = MyBase.Item(Key)
    End Get
  End Property

  Public Overloads Function IndexOf(Position As Integer) As Integer
    IndexOf = MyBase.IndexOf(Position)
  End Function

  ''' <summary>
  ''' Position looks up by key; MemberID passes the ID property name matching the pairing type to
  ''' the base property search. Any other method returns Nothing.
  ''' </summary>
  Public Function Find(nID As Integer, nMethod As TPPPairingGroupMembersFind) As CPairingGroupMember
    Dim szProperty As String
    Select Case nMethod
      Case TPPPairingGroupMembersFind.Position
        Find = MyBase.Find(nID.ToString)
      Case TPPPairingGroupMembersFind.MemberID
        Select Case PairingType()
          Case TPPPairingTypes.Players
            szProperty = "TournamentPlayerID"
          Case TPPPairingTypes.Match
            szProperty = "MatchID"
          Case TPPPairingTypes.Teams
            szProperty = "TeamID"
        End Select
        Find = MyBase.FindByProperty(nID, szProperty, CallType.Get)
    End Select

  End Function

  Public Sub Remove(nID As Integer, nMethod As TPPPairingGroupMembersFind)
    Dim objGroupMember As CPairingGroupMember = Find(nID, nMethod)
    If objGroupMember IsNot Nothing Then
      ' Whatever the lookup method, removal goes by position because the collection is keyed by
      ' position, e.g. MemberID 42 found at position 3 removes key "3".
      nID = objGroupMember.Position
      objGroupMember = Nothing
      MyBase.Remove(CStr(nID))
    End If
  End Sub

  ''' <summary>
  ''' Disposes the member, then deletes its row by position and group ID.
  ''' </summary>
  Protected Overrides Sub RemoveItem(obj As [Object])
    If obj IsNot Nothing Then
      Dim objMember As CPairingGroupMember = obj, nID As Integer
      nID = objMember.Position
      objMember.Dispose()
      objMember = Nothing

      Dim sqlCmd As New System.Data.SqlClient.SqlCommand("PairingGroupMembersDelete")
      With sqlCmd
        .Parameters.Add("@nPosition", nID)
        .Parameters.Add("@nPairingGroupID", m_objPairingGroup.ID)
      End With
      TPPDatabase.ExecuteStoredProc(sqlCmd)
      sqlCmd.Dispose()
      sqlCmd = Nothing
    End If

  End Sub

  ''' <summary>
  ''' Builds from a pre-fetched table; Load(DataTable) falls back to querying when the table is
  ''' Nothing.
  ''' </summary>
  Friend Sub New(objPairingGroup As CPairingGroup, dtMembers As DataTable)
    m_objPairingGroup = objPairingGroup
    Load(dtMembers)
  End Sub

  Friend Sub New(objPairingGroup As CPairingGroup)
    m_objPairingGroup = objPairingGroup
    Load()
  End Sub

  ''' <summary>
  ''' Drops the group reference before the base class disposes the items.
  ''' </summary>
  Public Overloads Sub Dispose()
    m_objPairingGroup = Nothing
    MyBase.Dispose()
  End Sub

End Class


''' <summary>
''' One position in a group; it keeps one ID per member kind, 0 meaning empty, and the object
''' properties answer only for the kind the pairing type selects.
''' </summary>
Public Class CPairingGroupMember
  Private m_nPosition As Integer
  Private m_objTP As CTournamentPlayer, m_objTeam As CTeam, m_objMatch As CMatch
  Private m_nTPID As Integer, m_nTeamID As Integer, m_nMatchID As Integer
  Private m_objPairingGroup As CPairingGroup

  Friend Sub SetPairingGroup(obj As CPairingGroup)
    m_objPairingGroup = obj
  End Sub
  Public Function Group() As CPairingGroup
    Group = m_objPairingGroup
  End Function

  Friend Sub SetPosition(nPosition As Integer)
    m_nPosition = nPosition
  End Sub

  Public ReadOnly Property Position() As Integer
    Get
      Position = m_nPosition
    End Get
  End Property

  ''' <summary>
  ''' Derived from the group on each read, so it fails once the group reference is cleared by
  ''' Dispose.
  ''' </summary>
  Public ReadOnly Property Type() As TPPPairingTypes
    Get
      Type = m_objPairingGroup.Wave.Pairing.Type
    End Get
  End Property

  Public ReadOnly Property TournamentPlayerID() As Integer
    Get
      TournamentPlayerID = m_nTPID
    End Get
  End Property

  Public ReadOnly Property MatchID() As Integer
    Get
      MatchID = m_nMatchID
    End Get
  End Property

  Public ReadOnly Property TeamID() As Integer
    Get
      TeamID = m_nTeamID
    End Get
  End Property

  ''' <summary>
  ''' The getter looks the player up by ID on first use; a failed lookup leaves Nothing and is
  ''' retried next time. The setter changes memory only and is ignored for other pairing types.
  ''' </summary>
  Public Property TournamentPlayer() As CTournamentPlayer
    Get
      If Type() = TPPPairingTypes.Players Then
        ' Lazy load
        If m_objTP Is Nothing AndAlso m_nTPID > 0 Then
          m_objTP = m_objPairingGroup.Wave.Pairing.Tournament.Players.Find(m_nTPID, TPPTournamentPlayerFind.ID)
        End If
        TournamentPlayer = m_objTP
      Else
        ' Doesn't apply for this Pairing Group
        TournamentPlayer = Nothing
      End If

    End Get
    Set(value As CTournamentPlayer)
      If Type() = TPPPairingTypes.Players Then
        If value Is Nothing Then
          m_nTPID = 0
        Else
          m_nTPID = value.ID
        End If
        m_objTP = value
      End If
    End Set
  End Property

  Public Property Team() As CTeam
    Get
      If Type() = TPPPairingTypes.Teams Then

        ' Lazy load
        If m_objTeam Is Nothing AndAlso m_nTeamID > 0 Then
          ' Searched by team ID across the tournament's team groups, then cached.
          m_objTeam = FindTeam(m_objPairingGroup.Wave.Pairing.Tournament.TeamGroups, m_nTeamID)
        End If

        Team = m_objTeam

      Else
        ' Doesn't apply for this Pairing Group
        Team = Nothing
      End If

    End Get
    Set(value As CTeam)
      If Type() = TPPPairingTypes.Teams Then
        If value Is Nothing Then
          m_nTeamID = 0
        Else
          m_nTeamID = value.ID
        End If
        m_objTeam = value
      End If
    End Set
  End Property

  Public Property Match() As CMatch
    Get
      If Type() = TPPPairingTypes.Match Then
        ' Lazy load
        If m_objMatch Is Nothing AndAlso m_nMatchID > 0 Then
          ' Searched by match ID across the tournament's match groups, then cached.
          m_objMatch = FindMatch(m_objPairingGroup.Wave.Pairing.Tournament.MatchGroups, m_nMatchID)
        End If

        Match = m_objMatch

      Else
        Match = Nothing
      End If
    End Get
    Set(value As CMatch)
      If Type() = TPPPairingTypes.Match Then
        If value Is Nothing Then
          m_nMatchID = 0
        Else
          m_nMatchID = value.ID
        End If
        m_objMatch = value

      End If
    End Set
  End Property

  Friend Sub New(objPairingGroup As CPairingGroup)
    m_objPairingGroup = objPairingGroup
  End Sub

  ''' <summary>
  ''' Releases references only; nothing is deleted from the database.
  ''' </summary>
  Public Sub Dispose()
    Try
      m_objMatch = Nothing
      m_objTeam = Nothing
      m_objTP = Nothing
      m_objPairingGroup = Nothing
    Catch e As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Writes position, group and all three IDs, with 0 in the unused slots.
  ''' </summary>
  Friend Sub Update()
    Try
      Dim sqlCmd As New System.Data.SqlClient.SqlCommand("PairingGroupMembersUpdate")
      With sqlCmd
        With .Parameters
          .Add("@nPosition", m_nPosition)
          .Add("@nPairingGroupID", m_objPairingGroup.ID)

          .Add("@nTournamentPlayerID", m_nTPID)
          .Add("@nTeamID", m_nTeamID)
          .Add("@nMatchID", m_nMatchID)
        End With

        TPPDatabase.ExecuteStoredProc(sqlCmd)
        .Dispose()
      End With
      sqlCmd = Nothing
    Catch e As Exception
      Throw New TPPBusinessLayerException(e)
    End Try
  End Sub

  ''' <summary>
  ''' A cached object is dropped only when its old ID was positive and differs, e.g.
  ''' TournamentPlayerID 10 to 12 clears the cached player, while 10 to 10 keeps it.
  ''' </summary>
  Protected Friend Sub LoadValues(nPosition As Integer, nTournamentPlayerID As Integer, nTeamID As Integer, nMatchID As Integer)
    m_nPosition = nPosition

    If m_nTPID > 0 And m_nTPID <> nTournamentPlayerID Then
      m_objTP = Nothing
    End If
    m_nTPID = nTournamentPlayerID

    If m_nTeamID > 0 And m_nTeamID <> nTeamID Then
      m_objTeam = Nothing
    End If
    m_nTeamID = nTeamID

    If m_nMatchID > 0 And m_nMatchID <> nMatchID Then
      m_objMatch = Nothing
    End If
    m_nMatchID = nMatchID
  End Sub

  ''' <summary>
  ''' The first non-Nothing argument, checked in the order player, team, match, sets its slot and
  ''' clears the other two; if all are Nothing only the position changes.
  ''' </summary>
  Protected Friend Sub LoadValues(nPosition As Integer, _
                    TournamentPlayer As CTournamentPlayer, Team As CTeam, Match As CMatch)

    m_nPosition = nPosition

    If TournamentPlayer IsNot Nothing Then
      m_nTPID = TournamentPlayer.ID
      m_objTP = TournamentPlayer
      ' Clear member variables:
      m_nMatchID = 0
      m_objMatch = Nothing
      m_nTeamID = 0
      m_objTeam = Nothing

    ElseIf Team IsNot Nothing Then
      m_nTeamID = Team.ID
      m_objTeam = Team
      ' Clear member variables:
      m_nMatchID = 0
      m_objMatch = Nothing
      m_nTPID = 0
      m_objTP = Nothing

    ElseIf Match IsNot Nothing Then
      ' Clear member variables:
      m_nTeamID = 0
      m_objTeam = Nothing
      m_nTPID = 0
      m_objTP = Nothing

      m_objMatch = Match
      m_nMatchID = Match.ID
    End If

  End Sub

End Class

''' <summary>
''' One group in a wave: tee number, sub-tee suffix, group number and two times, plus its member
''' collection created on first use.
''' </summary>
Public Class CPairingGroup
  Private m_nID As Integer, m_nTee As Integer, m_nGroupNumber As Integer, m_szSubTee As String
  Private m_dtTime As Date, m_dtTime36 As Date
  Private m_objPairingWave As CPairingWave
  Private m_objPairingGroupMember As CPairingGroupMembers

  Friend Sub SetWave(obj As CPairingWave)
    m_objPairingWave = obj
  End Sub

  Public Function Wave() As CPairingWave
    Wave = m_objPairingWave
  End Function

  ''' <summary>
  ''' Settable only inside the assembly; PairingGroupID exposes the same value read-only.
  ''' </summary>
  Friend Property ID() As Integer
    Get
      ID = m_nID
    End Get
    Set(value As Integer)
      m_nID = value
    End Set
  End Property

  Public ReadOnly Property PairingGroupID() As Integer
    Get
      PairingGroupID = m_nID
    End Get
  End Property

  Public Property Tee() As Integer
    Get
      Tee = m_nTee
    End Get
    Set(value As Integer)
      m_nTee = value
    End Set

  End Property

  Public Property GroupNumber() As Integer
    Get
      GroupNumber = m_nGroupNumber
    End Get
    Set(value As Integer)
      m_nGroupNumber = value
    End Set

  End Property

  Public Property SubTee() As String
    Get
      SubTee = m_szSubTee
    End Get
    Set(value As String)
      m_szSubTee = value
    End Set
  End Property

  Public Property Time() As Date
    Get
      Time = m_dtTime
    End Get
    Set(value As Date)
      m_dtTime = value
    End Set
  End Property

  Public Property Time36() As Date
    Get
      Time36 = m_dtTime36
    End Get
    Set(value As Date)
      m_dtTime36 = value
    End Set
  End Property

  ''' <summary>
  ''' Uses the course hole name for this tee number when one exists and is not empty, else the
  ''' number, then appends the sub-tee, e.g. tee 10 with no name and sub-tee "A" gives "10A".
  ''' </summary>
  Public Function TeeDisplay() As String
    Dim objHoleNames As CCourseHoleNames = m_objPairingWave.Pairing.HoleNames()
    Dim objHoleName As CCourseHoleName
    Dim szName As String = m_nTee.ToString

    If objHoleNames IsNot Nothing Then
      ' Try to find the corresponding hole name for teeing off from this hole number:
      objHoleName = objHoleNames.Find(m_nTee)
      If objHoleName IsNot Nothing AndAlso Not General.StringEmpty(objHoleName.Name) Then
        szName = objHoleName.Name
      End If
    End If

    TeeDisplay = String.Format("{0}{1}", szName, m_szSubTee)
  End Function

  Friend Sub New(objPairingWave As CPairingWave)
    m_objPairingWave = objPairingWave
  End Sub

  ''' <summary>
  ''' Disposes the member collection it owns.
  ''' </summary>
  Public Sub Dispose()
    m_objPairingWave = Nothing
    If m_objPairingGroupMember IsNot Nothing Then
      m_objPairingGroupMember.Dispose()
    End If
    m_objPairingGroupMember = Nothing
  End Sub

  ''' <summary>
  ''' Replaces the whole membership in one call with the IDs comma-joined in array order, e.g. {12,
  ''' 7, 30} sends "12,7,30"; an empty array sends an empty string.
  ''' </summary>
  Public Sub SetAllMembers(nMemberIDs() As Integer)
    Try

      Dim sqlCmd As System.Data.SqlClient.SqlCommand, i As Integer
      Try
        sqlCmd = New System.Data.SqlClient.SqlCommand("PairingGroupUpdateEntire")
        With sqlCmd
          With .Parameters
            .Add("@nPairingGroupID", m_nID)

            .Add("@szMemberIDs", SqlDbType.Text)
          End With

          Dim szMemberIDs() As String
          ReDim szMemberIDs(nMemberIDs.GetUpperBound(0))
          For i = 0 To szMemberIDs.GetUpperBound(0)
            szMemberIDs(i) = nMemberIDs(i).ToString
          Next
          .Parameters("@szMemberIDs").Value = Join(szMemberIDs, ",")

          Try
            TPPDatabase.ExecuteStoredProc(sqlCmd)
          Catch e As Exception
            Throw New TPPBusinessLayerException(e)
          End Try

          .Dispose()
        End With
        sqlCmd = Nothing
      Catch e As Exception
        Throw New TPPBusinessLayerException(e)
      End Try

    Finally
      ' Runs even when the save fails, so the in-memory members are reloaded from the database
      ' either way.
      MembersLoad()
    End Try
  End Sub

  Public Sub Update()
    Try
      ' Group number uniqueness within the wave is checked before saving; a clash raises
      ' UniqueIndexException, which the outer handler wraps.
      If IsUnique() Then
        Dim sqlCmd As New System.Data.SqlClient.SqlCommand("PairingGroupUpdate")
        With sqlCmd
          With .Parameters
            .Add("@nPairingGroupID", m_nID)
            .Add("@nPairingWaveID", m_objPairingWave.ID)
            .Add("@nTee", m_nTee)
            .Add("@szSubTee", m_szSubTee)
            ' Only hour and minute are stored, e.g. 08:37:45 is sent as 8 and 37; seconds and the
            ' date part are dropped.
            .Add("@nHour", CShort(DatePart(DateInterval.Hour, m_dtTime)))
            .Add("@nMinute", CShort(DatePart(DateInterval.Minute, m_dtTime)))
            .Add("@nGroupNumber", m_nGroupNumber)
            .Add("@nHour36", CShort(DatePart(DateInterval.Hour, m_dtTime36)))
            .Add("@nMinute36", CShort(DatePart(DateInterval.Minute, m_dtTime36)))
          End With
          ' InputOutput so the procedure can return the group's ID, which is copied back after the
          ' call.
          .Parameters("@nPairingGroupID").Direction = ParameterDirection.InputOutput
          Try
            TPPDatabase.ExecuteStoredProc(sqlCmd)
            m_nID = .Parameters("@nPairingGroupID").Value

          Catch e As Exception
            Throw New TPPBusinessLayerException(e)
          End Try
          .Dispose()
        End With
        sqlCmd = Nothing
      Else
        Throw New UniqueIndexException("PairingGroup")
      End If
    Catch e As Exception
      Throw New TPPBusinessLayerException(e)
    End Try
  End Sub

  ''' <summary>
  ''' The database reports uniqueness for this ID, wave and group number through the bit output
  ''' parameter.
  ''' </summary>
  Public Function IsUnique() As Boolean
    Try

      Dim sqlCmd As New System.Data.SqlClient.SqlCommand("PairingGroupIsUnique")
      With sqlCmd
        .CommandType = CommandType.StoredProcedure
        With .Parameters
          .Add("@nPairingGroupID", m_nID)

          .Add("@nPairingWaveID", m_objPairingWave.ID)
          .Add("@nGroupNumber", m_nGroupNumber)
          .Add("@bUnique", SqlDbType.Bit)
        End With
        .Parameters("@bUnique").Direction = ParameterDirection.Output
        TPPDatabase.ExecuteStoredProc(sqlCmd)
        IsUnique = .Parameters("@bUnique").Value
      End With

    Catch e As Exception
      Throw New TPPBusinessLayerException(e)
    End Try
  End Function

  ''' <summary>
  ''' Sets fields only; nothing is written until Update.
  ''' </summary>
  Protected Friend Sub LoadValues(nID As Integer, nTee As Integer, szSubTee As String, nGroupNumber As Integer,
                                  dtTime As Date, dtTime36 As Date)

    Me.m_nID = nID
    Me.m_nTee = nTee
    Me.m_nGroupNumber = nGroupNumber
    Me.m_szSubTee = szSubTee
    Me.m_dtTime = dtTime
    Me.m_dtTime36 = dtTime36
  End Sub

  ''' <summary>
  ''' First call builds the collection from the table; later calls reload the existing collection
  ''' and refresh its matches.
  ''' </summary>
  Friend Sub LoadMembers(dtMembers As DataTable)
    If m_objPairingGroupMember Is Nothing Then
      m_objPairingGroupMember = New CPairingGroupMembers(Me, dtMembers)
    Else
      m_objPairingGroupMember.Load(dtMembers)
      ReloadMatch()
    End If
  End Sub

  ''' <summary>
  ''' Always reloads from the database when the collection already exists, unlike Members, which
  ''' returns the cached collection.
  ''' </summary>
  Public Function MembersLoad() As CPairingGroupMembers
    If m_objPairingGroupMember Is Nothing Then
      m_objPairingGroupMember = New CPairingGroupMembers(Me)
    Else
      m_objPairingGroupMember.Load()
      ReloadMatch()
    End If
    Return m_objPairingGroupMember
  End Function

  Public Function Members() As CPairingGroupMembers
    If m_objPairingGroupMember Is Nothing Then
      Return MembersLoad()
    Else
      Return m_objPairingGroupMember
    End If
  End Function

  ''' <summary>
  ''' Only for Match pairings: reloads the matches of the first member's match-group round that has
  ''' a match, then stops. Reading Match triggers its lazy lookup.
  ''' </summary>
  Private Sub ReloadMatch()
    If (m_objPairingWave.Pairing.Type = TPPPairingTypes.Match) Then
      For Each objMember As CPairingGroupMember In m_objPairingGroupMember
        If objMember.Match IsNot Nothing Then
          objMember.Match.MatchGroupRound.Matches.Load()
          Exit For
        End If
      Next
    End If
  End Sub
End Class

''' <summary>
''' Flight list for one pairing; the overrides give the base list its table, ID parameter, select
''' query and procedure names.
''' </summary>
Public Class CPairingFlights
  Inherits CFlightList

  Private m_objPairing As CPairing

  Protected Overrides ReadOnly Property TableName() As String
    Get
      TableName = "PairingFlight"
    End Get
  End Property

  Protected Overrides ReadOnly Property IDParameterName() As String
    Get
      IDParameterName = "@nPairingID"
    End Get
  End Property

  Protected Overrides ReadOnly Property IDValue() As Integer
    Get
      ' With no pairing set, IDValue is 0 and SelectSQL is Nothing.
      If m_objPairing IsNot Nothing Then
        IDValue = m_objPairing.ID
      End If
    End Get
  End Property

  Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
    Get
      UpdateStoredProcedure = "PairingFlightUpdate"
    End Get
  End Property

  Protected Overrides ReadOnly Property ClearStoredProcedure() As String
    Get
      ClearStoredProcedure = "PairingFlightDelete"
    End Get
  End Property

  Protected Overrides ReadOnly Property SelectSQL() As String
    Get
      If m_objPairing IsNot Nothing Then
        SelectSQL = "SELECT *" & _
                      "   FROM dbo.PairingFlightList(" & CStr(m_objPairing.ID) & ")" & _
                      " ORDER BY [Position], [FlightNumber], [FlightID]"
      End If
    End Get
  End Property

  Friend Sub New(objPairing As CPairing)
    ' The pairing must be stored before the base load, because SelectSQL and IDValue read it.
    MyBase.New(objPairing.FlightGroup)
    m_objPairing = objPairing
    MyBase.Load()
  End Sub

  Public Shadows Function Add(FlightObject As CFlight) As CFlightListItem
    MyBase.Add(FlightObject)
  End Function

  Public Shadows Function Add(MatchGroupRound As CMatchGroupRound) As CFlightListItem
    MyBase.Add(MatchGroupRound)
  End Function

  Public Shadows Sub Remove(FlightID As Integer)
    MyBase.Remove(FlightID)
  End Sub

  Public Shadows Sub Remove(Flight As CFlight)
    MyBase.Remove(Flight.ID)
  End Sub

  ''' <summary>
  ''' Saves the whole list at once as two parallel comma lists in collection order, e.g. items
  ''' (flight 4, round 9) and (flight 6, round 0) give "4,6" and "9,0"; an empty list sends two
  ''' empty strings.
  ''' </summary>
  Public Shadows Sub Update()

    Dim sqlCmd As New SqlClient.SqlCommand(UpdateStoredProcedure)
    Dim objPairingFlight As CFlightListItem
    Dim szFlightIDs As New StringBuilder, szMatchGroupRoundIDs As New StringBuilder

    ' Form a comma-delimited string of flight IDs and match group round IDs:
    For Each objPairingFlight In Me
      ' Each list adds a comma before every entry except its first, so both lists keep equal entry
      ' counts and pair up by position.
      If szFlightIDs.Length > 0 Then szFlightIDs.Append(",")
      szFlightIDs.Append(objPairingFlight.FlightID)
      If szMatchGroupRoundIDs.Length > 0 Then szMatchGroupRoundIDs.Append(",")
      szMatchGroupRoundIDs.Append(objPairingFlight.MatchGroupRoundID)
    Next

    With sqlCmd
      With .Parameters
        .Add(IDParameterName, IDValue)
        .Add("@szFlightIDs", SqlDbType.Text)
        .Add("@szMatchGroupRoundIDs", SqlDbType.Text)
      End With
      .Parameters("@szFlightIDs").Value = szFlightIDs.ToString
      .Parameters("@szMatchGroupRoundIDs").Value = szMatchGroupRoundIDs.ToString
      TPPDatabase.ExecuteStoredProc(sqlCmd)
      .Dispose()
    End With
    sqlCmd = Nothing

  End Sub
End Class
