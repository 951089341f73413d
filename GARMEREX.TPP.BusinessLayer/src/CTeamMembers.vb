' Holds the members of one team as a keyed collection built on GARMEREXDataCollection, filled
' either from a table the caller already has or from a database query. The three-argument
' constructor copies that team's rows into a private table and stores the player list, then runs
' the base load, and Load clears both afterwards so any later LoadDataTable call builds its own
' query. Members are keyed by their ID; the public Add saves a new member before adding it, and
' removing a member deletes it through a stored procedure. CTeamMemberSort orders members by
' Position.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities

Public Class CTeamMembers
    Inherits GARMEREXDataCollection

    Private m_objTeam As CTeam
    ''' <summary>
    ''' Team rows copied in by Load(dt, objPlayers); LoadDataTable returns them instead of querying,
    ''' and they are only kept for the length of one base load.
    ''' </summary>
    Private m_dtMembers As DataTable
    ''' <summary>
    ''' Player list passed to each member's LoadValues; it is Nothing outside Load(dt, objPlayers),
    ''' so members loaded by a plain query get Nothing.
    ''' </summary>
    Private m_objPlayers As CTournamentPlayers

    Friend Sub SetTeam(ByVal obj As CTeam)
        m_objTeam = obj
    End Sub
    Public Function Team() As CTeam
        Return (m_objTeam)
    End Function
    ''' <summary>
    ''' Forces a reload when there is no team or a preloaded table is waiting. Otherwise the engine
    ''' decides from the table name and the time of the last load.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        If (m_objTeam Is Nothing = True OrElse m_dtMembers Is Nothing = False) Then Return True
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    ''' <summary>
    ''' Returns the preloaded table when there is one. Otherwise it queries TeamMemberList with the
    ''' team ID and its team group ID, ordered by Position and then TeamMemberID. With no team it
    ''' returns Nothing.
    ''' </summary>
    Protected Overloads Overrides Function LoadDataTable() As DataTable
        Try
            If (m_objTeam Is Nothing = False) Then
                If (m_dtMembers Is Nothing = True) Then
                    Dim strSelect As String
                    With m_objTeam
                        strSelect = "SELECT * " & _
                           "  FROM dbo.TeamMemberList(" & .ID & "," & .TeamGroup.ID & ") " & _
                           "ORDER BY Position, TeamMemberID"
                    End With
                    Return (TPPDatabase.PopulateDataTable(strSelect))
                Else
                    Return (m_dtMembers)
                End If
            End If
            Return (Nothing)
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
    ''' <summary>
    ''' Reuses the object the base passes in when there is one, or creates a member bound to this
    ''' team, then fills it from the row's four columns.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try
            Dim objTeamMember As CTeamMember
            Dim objReturn As Object = Nothing

            objTeamMember = objObject
            If (objTeamMember Is Nothing = True) Then
                objTeamMember = New CTeamMember(m_objTeam)
            End If

            With objTeamMember
                .LoadValues(m_objPlayers, dr("TeamMemberID"), dr("TournamentPlayerID"), dr("Position"), dr("Captain"))
            End With
            Return (objTeamMember)
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return ("TeamMember")
        End Get
    End Property
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return ("TeamMemberID")
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return (Me)
        End Get
    End Property

    ''' <summary>
    ''' Keeps only the rows whose TeamID matches this team. For example, a table holding rows for
    ''' teams 5 and 7 leaves only team 7's rows when the team's TeamID is 7. Passing Nothing makes
    ''' the next load query the database.
    ''' </summary>
    Friend Overloads Sub Load(ByVal dt As DataTable, ByVal objPlayers As CTournamentPlayers)
        Dim dr As DataRow
        Dim drs() As DataRow

        If (dt Is Nothing = False) Then
            drs = dt.Select("TeamID = " & m_objTeam.TeamID)
            ' Clone copies only the schema, so the filtered rows are added back one by one from
            ' their value arrays.
            m_dtMembers = dt.Clone()
            For Each dr In drs
                m_dtMembers.Rows.Add(dr.ItemArray)
            Next
        Else
            m_dtMembers = Nothing
        End If
        m_objPlayers = objPlayers
        Me.Load()
    End Sub

    ''' <summary>
    ''' Both caches are cleared after the base load, so they never apply to a later reload.
    ''' </summary>
    Public Overrides Sub Load()
        MyBase.Load()
        m_dtMembers = Nothing
        m_objPlayers = Nothing
    End Sub


    ''' <summary>
    ''' Rejects a tournament player who is already on the team. A duplicate raises
    ''' UniqueIndexException, which the Catch wraps in TPPBusinessLayerException like any other
    ''' error.
    ''' </summary>
    Public Function Add(ByVal TournamentPlayer As CTournamentPlayer, _
                        ByVal Position As Integer, _
                        ByVal Captain As Boolean) As CTeamMember
        Dim objTeamMember As CTeamMember
        Try
            objTeamMember = Find(TournamentPlayer.ID, TPPTeamMemberFind.TournamentPlayerID)
            If (objTeamMember Is Nothing) Then
                objTeamMember = New CTeamMember(m_objTeam)
                ' ID 0 marks the member as new.
                objTeamMember.LoadValues(0, TournamentPlayer, Position, Captain)
                ' Update runs before MyBase.Add, so the collection key is the ID the member holds
                ' after being saved.
                objTeamMember.Update()
                MyBase.Add(objTeamMember, objTeamMember.ID)
            Else
                objTeamMember = Nothing
                Throw New UniqueIndexException(TableName)
            End If
            Return (objTeamMember)
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Adopts an existing member without saving it: it is rebound to this team and keyed by its
    ''' current ID.
    ''' </summary>
    Protected Friend Function Add(ByVal objTeamMember As CTeamMember) As CTeamMember
        With objTeamMember
            .SetTeam(m_objTeam)
            MyBase.Add(objTeamMember, .ID)
        End With
        Return (objTeamMember)
    End Function
    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CTeamMember
        Get
            Return CType(MyBase.Item(Index), CTeamMember)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CTeamMember
        Get
            Return CType(MyBase.Item(Key), CTeamMember)
        End Get
    End Property
    Public Overloads Function IndexOf(ByVal TeamMemberID As Integer) As Integer
        Return (MyBase.IndexOf(TeamMemberID))
    End Function

    ''' <summary>
    ''' TPPTeamMemberFind.ID searches by collection key. Any other method matches nID against the
    ''' member's TournamentPlayerID through the base property lookup.
    ''' </summary>
    Public Overloads Function Find(ByVal nID As Integer, ByVal nMethod As TPPTeamMemberFind) As CTeamMember
        If (nMethod = TPPTeamMemberFind.ID) Then
            Return CType(MyBase.Find(nID), CTeamMember)
        Else
            Return CType(MyBase.FindByProperty(nID, "TournamentPlayerID", "Member", CallType.Get, CallType.Get), CTeamMember)
        End If
    End Function

    ''' <summary>
    ''' Captures the ID before disposing the member, then deletes the row through TeamMemberDelete.
    ''' A Nothing item does nothing.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        Dim objTeamMember As CTeamMember
        Dim nID As Integer
        Dim com As SqlClient.SqlCommand

        objTeamMember = obj
        If (objTeamMember Is Nothing = False) Then
            nID = objTeamMember.ID
            objTeamMember.Dispose()
            objTeamMember = Nothing
            com = New SqlClient.SqlCommand("TeamMemberDelete")
            With com
                .Parameters.Add("@nTeamMemberID", nID)
                TPPDatabase.ExecuteStoredProc(com)
            End With
            com.Dispose()
            com = Nothing
        End If
    End Sub
    ''' <summary>
    ''' The lookup follows the same ID-or-player choice as Find. The base removal takes the ID as a
    ''' string key, and nothing happens when no member matches.
    ''' </summary>
    Public Shadows Sub Remove(ByVal nID As Integer, ByVal nMethod As TPPTeamMemberFind)
        Dim objTeamMember As CTeamMember

        objTeamMember = Find(nID, nMethod)
        If (objTeamMember Is Nothing = False) Then
            MyBase.Remove(CStr(objTeamMember.ID))
        End If
    End Sub
    Friend Sub New(ByVal objTeam As CTeam, ByVal dtMembers As DataTable, ByVal objPlayers As CTournamentPlayers)
        MyBase.New()
        m_objTeam = objTeam
        Load(dtMembers, objPlayers)
    End Sub

    ''' <summary>
    ''' Skips the preloaded-table path, so members come from the TeamMemberList query.
    ''' </summary>
    Friend Sub New(ByVal objTeam As CTeam)
        MyBase.New()
        m_objTeam = objTeam
        MyBase.Load()
    End Sub
    ''' <summary>
    ''' Drops the team reference before the base releases its items.
    ''' </summary>
    Public Overloads Sub Dispose()
        m_objTeam = Nothing
        MyBase.Dispose()
    End Sub
End Class

Public Class CTeamMemberSort
    Implements IComparer

    ''' <summary>
    ''' Nothing values sort after real members; otherwise it compares Position ascending. For
    ''' positions 3 and 1, CompareTo returns a positive value, so position 1 comes first.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
             Implements System.Collections.IComparer.Compare
        Dim oX, oY As CTeamMember

        oX = CType(x, CTeamMember)
        oY = CType(y, CTeamMember)
        If (oX Is Nothing = True AndAlso oY Is Nothing = True) Then Return (0)
        If (oX Is Nothing = True) Then Return (1)
        If (oY Is Nothing = True) Then Return (-1)
        Return oX.Position.CompareTo(oY.Position)
    End Function

End Class
