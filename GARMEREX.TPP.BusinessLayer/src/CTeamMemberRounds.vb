Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities

''' <summary>
''' Member rounds filtered by any combination of team member, team, team group and round. Unset
''' filters are passed to the query as 0.
''' </summary>
Public Class CTeamMemberRounds
    Inherits GARMEREXDataCollection

    ''' <summary>
    ''' The four filter objects. LoadDataTable reads only their IDs. New items in LoadDataObject
    ''' also receive the member, team and group objects themselves.
    ''' </summary>
    Private m_objTeamGroup As CTeamGroup
    Private m_objTeam As CTeam
    Private m_objTeamMember As CTeamMember
    Private m_objRound As CTournamentRound

    Public Function Team() As CTeam
        Return m_objTeam
    End Function

    ''' <summary>
    ''' Items already loaded keep the member, team and group objects they were built with, even
    ''' after a Set call replaces the filter here.
    ''' </summary>
    Friend Sub SetTeam(ByVal Value As CTeam)
        m_objTeam = Value
    End Sub

    Public Function TeamGroup() As CTeamGroup
        Return m_objTeamGroup
    End Function

    Friend Sub SetTeamGroup(ByVal Value As CTeamGroup)
        m_objTeamGroup = Value
    End Sub

    Public Function TeamMember() As CTeamMember
        Return m_objTeamMember
    End Function

    Friend Sub SetTeamMember(ByVal Value As CTeamMember)
        m_objTeamMember = Value
    End Sub

    Public Function Round() As CTournamentRound
        Return m_objRound
    End Function

    Friend Sub SetRound(ByVal Value As CTournamentRound)
        m_objRound = Value
    End Sub

    ''' <summary>
    ''' The reload decision is passed straight to modTPPEngine with the same table name and last
    ''' load date.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    ''' <summary>
    ''' With no filter set at all, no query runs and Nothing is returned.
    ''' </summary>
    Protected Overloads Overrides Function LoadDataTable() As DataTable
        Dim nTeamID As Integer
        Dim nTournamentRoundID As Integer
        Dim nTeamMemberID As Integer
        Dim nTeamGroupID As Integer

        Try
            ' A filter whose object has an ID of 0 or less counts as unset in the check below,
            ' exactly like Nothing.
            If (m_objTeamMember Is Nothing) Then
                nTeamMemberID = 0
            Else
                nTeamMemberID = m_objTeamMember.ID
            End If
            If (m_objTeam Is Nothing) Then
                nTeamID = 0
            Else
                nTeamID = m_objTeam.ID
            End If
            If (m_objRound Is Nothing = True) Then
                nTournamentRoundID = 0
            Else
                nTournamentRoundID = m_objRound.ID
            End If
            If (m_objTeamGroup Is Nothing = True) Then
                nTeamGroupID = 0
            Else
                nTeamGroupID = m_objTeamGroup.ID
            End If
            ' The table function takes round, member, team, group in that order, unlike the
            ' constructor's member, team, group, round. For example, only team 7 set gives
            ' TournamentTeamMemberRoundList(0, 0, 7,0).
            If (nTeamID > 0 OrElse nTournamentRoundID > 0 OrElse nTeamMemberID > 0 OrElse nTeamGroupID > 0) Then
                Dim strSelect As String
                ' The key column must match BuildKey and KeyFieldName. For example, member 41
                ' in round 2 gives "41:2".
                strSelect = _
                   "SELECT *, cast(TeamMemberID as varchar) + ':' + cast(TournamentRoundID as varchar) as TournamentTeamMemberRoundKey " & _
                   " FROM dbo.TournamentTeamMemberRoundList(" & _
                    nTournamentRoundID & ", " & _
                    nTeamMemberID & ", " & _
                    nTeamID & "," & _
                    nTeamGroupID & ") ORDER BY [Round], TeamNumber, TournamentPlayerID"
                ' Rows come back ordered by round, then team number, then tournament player ID.
                Return TPPDatabase.PopulateDataTable(strSelect)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Errors from reading the filter IDs and from the query are both wrapped in
            ' TPPBusinessLayerException.
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    ''' <summary>
    ''' When objObject already holds a CTeamMemberRound, its values are overwritten in place.
    ''' Otherwise a new item is built for the row.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try
            Dim objTeamMemberRound As CTeamMemberRound = objObject

            If objTeamMemberRound Is Nothing Then
                ' New items take the collection's member, team and group. The round is not
                ' passed.
                objTeamMemberRound = New CTeamMemberRound(m_objTeamMember, m_objTeam, m_objTeamGroup)
            End If
            ' The arguments go in the order member ID, team ID, round ID, player ID, handicap
            ' index, total differential, course handicap.
            With objTeamMemberRound
                ' Null handicap index and course handicap become 999 and a null total
                ' differential becomes 9999, matching the CTeamRound defaults.
                .LoadValues(Convert.ToInt32(dr("TeamMemberID")),
                Convert.ToInt32(dr("TeamID")),
                Convert.ToInt32(dr("TournamentRoundID")),
                Convert.ToInt32(dr("TournamentPlayeriD")),
                Convert.ToDecimal(NullToValue(dr("HandicapIndex"), 999D)),
                Convert.ToDecimal(NullToValue(dr("TotalDifferential"), 9999D)),
                Convert.ToInt32(NullToValue(dr("CourseHandicap"), 999)))
            End With
            Return objTeamMemberRound
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    ''' <summary>
    ''' There is no table name because rows come from the table function in LoadDataTable, not from
    ''' a named table.
    ''' </summary>
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' This must equal the alias computed in the LoadDataTable query, or rows will not carry the
    ''' key column.
    ''' </summary>
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "TournamentTeamMemberRoundKey"
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Each item is stored under its own Key. That key must use the same "member:round" form as
    ''' BuildKey, or Item(TeamMemberID, TournamentRoundID) and IndexOf will not find it.
    ''' </summary>
    Protected Friend Function Add(ByVal objTTR As CTeamMemberRound) As CTeamMemberRound
        MyBase.Add(objTTR, objTTR.Key)
        Return objTTR
    End Function

    ''' <summary>
    ''' For example, a lookup for member 5 with no round ID uses the key "5:0".
    ''' </summary>
    Private Function BuildKey(ByVal nTeamMemberID As Integer, ByVal nTournamentRoundID As Integer) As String
        Return String.Format("{0}:{1}", nTeamMemberID, nTournamentRoundID)
    End Function
    ''' <summary>
    ''' A single integer is a position in the collection, not an ID. The two-integer overload looks
    ''' up by member and round IDs.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CTeamMemberRound
        Get
            Return CType(MyBase.Item(Index), CTeamMemberRound)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal TeamMemberID As Integer, ByVal TournamentRoundID As Integer) As CTeamMemberRound
        Get
            Return CType(MyBase.Item(BuildKey(TeamMemberID, TournamentRoundID)), CTeamMemberRound)
        End Get
    End Property

    Public Overloads Function IndexOf(ByVal TeamMemberID As Integer, ByVal TournamentRoundID As Integer) As Integer
        Return MyBase.IndexOf(BuildKey(TeamMemberID, TournamentRoundID))
    End Function
    ''' <summary>
    ''' The enum value picks which item property is compared with nID. For example, TeamID with nID
    ''' 7 asks FindByProperty for an item whose TeamID reads 7.
    ''' </summary>
    Public Overloads Function Find(ByVal nID As Integer, ByVal nMethod As TPPTeamMemberRoundFind) As CTeamMemberRound
        Dim strPropertName As String
        Select Case nMethod
            Case TPPTeamMemberRoundFind.TeamID
                strPropertName = "TeamID"
            Case TPPTeamMemberRoundFind.TournamentRoundID
                strPropertName = "TournamentRoundID"
            Case TPPTeamMemberRoundFind.TeamMemberID
                strPropertName = "TeamMemberID"
            Case TPPTeamMemberRoundFind.TournamentPlayerID
                strPropertName = "TournamentPlayerID"
        End Select
        Return CType(MyBase.FindByProperty(nID, strPropertName, CallType.Get), CTeamMemberRound)
    End Function

    ''' <summary>
    ''' Loads inside the constructor, so the filters must be passed here. Calling the Set
    ''' methods later does not reload by itself.
    ''' </summary>
    Friend Sub New(Optional ByVal objTeamMember As CTeamMember = Nothing,
                   Optional ByVal objTeam As CTeam = Nothing,
                   Optional ByVal objTeamGroup As CTeamGroup = Nothing,
                   Optional ByVal objRound As CTournamentRound = Nothing)
        ' The filters must be stored before MyBase.Load. The load calls LoadDataTable, which would
        ' otherwise see no filter and return Nothing.
        MyBase.New()
        m_objTeamMember = objTeamMember
        m_objTeam = objTeam
        m_objTeamGroup = objTeamGroup
        m_objRound = objRound
        MyBase.Load()
    End Sub


    ''' <summary>
    ''' After the references are cleared, any later load would find no filter and return Nothing.
    ''' </summary>
    Public Overloads Sub Dispose()
        m_objTeamMember = Nothing
        m_objTeam = Nothing
        m_objTeamGroup = Nothing
        m_objRound = Nothing
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Remove, RemoveAt and RemoveItem have empty bodies, so removing through this collection
    ''' deletes nothing.
    ''' </summary>
    Friend Shadows Sub Remove()
    End Sub

    ''' <summary>
    ''' Removing an item from the base collection through RemoveItem has no effect.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
    End Sub
    Friend Shadows Sub RemoveAt()
    End Sub
End Class
