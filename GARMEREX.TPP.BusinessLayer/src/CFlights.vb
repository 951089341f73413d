' Holds the flights of one flight group, read through dbo.FlightList for that group in
' FlightNumber then Name order. The constructor stores the group and calls Load, and LoadDataTable
' and LoadDataObject build one CFlight per row. Flights are added either by name and number, in
' which case they are written at once through CFlight.Update, or from a data row. They are looked
' up by FlightID or by Name and deleted through the FlightDelete procedure. FindByPlayer and
' FindByMember scan each flight's Members to find which flight holds a player or a team, and they
' go through the group's team list when the group is made of teams.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities

Public Class CFlights : Inherits GARMEREXDataCollection

#Region "Private Variables"
    ''' <summary>
    ''' The owning flight group. Queries, new flights and the member searches all read it, and its
    ''' Players flag decides whether flight members are players or teams.
    ''' </summary>
    Private m_objFlightGroup As CFlightGroup


#End Region

#Region "Friend properties"
    Friend Sub SetFlightGroup(ByVal obj As CFlightGroup)
        m_objFlightGroup = obj
    End Sub

    Public Function FlightGroup() As CFlightGroup
        FlightGroup = m_objFlightGroup
    End Function

#End Region

#Region "Protected methods and properties"
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    Protected Overrides Function LoadDataTable() As DataTable
        Try
            Dim sql As String

            ' With no group there is nothing to query and Nothing is returned.
            If m_objFlightGroup Is Nothing = False Then
                sql = "SELECT *   FROM dbo.FlightList(" & m_objFlightGroup.ID & ")" & " " & _
                    "ORDER BY FlightNumber, [Name]"

                Return TPPDatabase.PopulateDataTable(sql)
            Else
                Return Nothing
            End If

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
        Try
            Dim objFlight As CFlight = CType(objObject, CFlight)

            ' Reuses the passed object if one is given, otherwise creates a flight bound to this
            ' group; the three columns reach LoadValues without casts.
            If objFlight Is Nothing Then objFlight = New CFlight(m_objFlightGroup)
            objFlight.LoadValues(dr("FlightID"), dr("Name"), dr("FlightNumber"))
            Return objFlight

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "Flight"
        End Get
    End Property

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "FlightID"
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property


#End Region

#Region "Public Methods and properties"
    Public Function Add(ByVal FlightName As String, ByVal FlightNumber As Integer, Optional ByVal CreateUniqueName As Boolean = True) As CFlight
        Try

            Dim objFlight As CFlight = Nothing

            ' The duplicate-name check runs only when CreateUniqueName is False. When it is True
            ' the lookup is skipped and the flag is handed to Update instead.
            If CreateUniqueName = False Then objFlight = Find(FlightName)

            If (objFlight Is Nothing) Then
                objFlight = New CFlight(m_objFlightGroup)
                objFlight.LoadValues(0, FlightName, FlightNumber)
                ' The flight is written to the database first, then keyed by the ID read after
                ' Update.
                objFlight.Update(CreateUniqueName)
                MyBase.Add(objFlight, objFlight.ID)

                Return objFlight
            Else
                objFlight = Nothing
                Throw New UniqueIndexException(TableName())
            End If

        Catch ex As Exception
            ' The UniqueIndexException for a duplicate name also reaches the caller wrapped in
            ' TPPBusinessLayerException.
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Friend Function Add(ByVal dr As DataRow) As CFlight
        Dim szFlightName As String = dr("Name").ToString
        ' Matches by name: an existing flight with that name is returned as it stands, and only a
        ' new name creates a flight.
        Dim objFlight As CFlight = Find(szFlightName)

        If objFlight Is Nothing Then
            ' The flight is built from the row, and then the row's FlightID is replaced by 0
            ' before Update(True). The collection key is the ID read after Update.
            objFlight = LoadDataObject(Nothing, dr)

            ' New Flight
            objFlight.ID = 0
            objFlight.Update(True)
            MyBase.Add(objFlight, objFlight.ID)
        End If

        Return objFlight
    End Function

    Protected Friend Function Add(ByVal objFlight As CFlight) As CFlight
        ' For objects that already exist: it only rebinds the flight to this group and keys it by
        ' its current ID, with no database write.
        objFlight.SetFlightGroup(m_objFlightGroup)
        MyBase.Add(objFlight, objFlight.ID)
        Return objFlight
    End Function


    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As CFlight
        Get
            Return CType(MyBase.Item(Index), CFlight)

        End Get
    End Property

    Default Public Shadows ReadOnly Property Item(ByVal Key As String) As CFlight
        Get
            Return CType(MyBase.Item(Key), CFlight)
        End Get
    End Property

    Public Shadows Function IndexOf(ByVal FlightID As Integer) As Integer
        Return MyBase.IndexOf(FlightID)
    End Function

    Public Function Find(ByVal nID As Integer) As CFlight
        Return CType(MyBase.Find(nID), CFlight)
    End Function

    Public Function Find(ByVal FlightName As String) As CFlight
        ' Looks up by the Name property rather than by the collection key.
        Return CType(MyBase.FindByProperty(FlightName, "Name", CallType.Get), CFlight)
    End Function

    Public Overloads Sub Remove(ByVal FlightName As String)
        Dim nID As Integer
        ' An unknown name does nothing; a known name is removed by its FlightID.
        Dim objFlight As CFlight = Find(FlightName)
        If objFlight Is Nothing Then Exit Sub

        nID = objFlight.ID
        objFlight = Nothing

        Remove(nID)

    End Sub

    Protected Overrides Sub RemoveItem(ByVal obj As Object)

        If obj Is Nothing = False Then
            Dim objFlight As CFlight = CType(obj, CFlight)
            Dim cmd As SqlClient.SqlCommand
            ' The ID is captured before the flight is disposed, because the delete needs only the
            ' ID.
            Dim nID As Integer = objFlight.ID

            objFlight.Dispose()
            objFlight = Nothing

            cmd = New SqlClient.SqlCommand("FlightDelete")

            With cmd
                .Parameters.Add("@nFlightID", nID)
                ' A CommandTimeout of 0 lets the FlightDelete call run without a time limit.
                .CommandTimeout = 0 ' Takes exceedingly long time.
                TPPDatabase.ExecuteStoredProc(cmd)
            End With
            cmd.Dispose()
            cmd = Nothing

        End If
    End Sub

    Public Overloads Sub Remove(ByVal nID As Integer)
        MyBase.Remove(nID)
    End Sub

    Friend Sub New(ByVal objFlightGroup As CFlightGroup)
        ' The group is stored before Load because LoadDataTable returns Nothing while it is unset.
        m_objFlightGroup = objFlightGroup
        Load()
    End Sub

    Public Overloads Sub Dispose()
        m_objFlightGroup = Nothing
        MyBase.Dispose()
    End Sub


#End Region

#Region "Find By Player/member ID."
    Public Function FindByPlayer(ByVal objTournamentPlayer As CTournamentPlayer) As CFlight
        ' Returns Nothing for a missing player, or when the group is made of teams.
        If objTournamentPlayer Is Nothing = False AndAlso m_objFlightGroup.Players() Then
            Return FindByPlayer(objTournamentPlayer.ID)
        Else
            Return Nothing
        End If

    End Function

    Public Function FindByPlayer(ByVal TournamentPlayerID As Integer) As CFlight
        ' Why not make it robust..
        Dim objFlight As CFlight = Nothing

        ' In a players group the player ID is searched directly. In a teams group the player's
        ' team is found first, and then the flight holding that team. For example, player 42 on
        ' team 7 gives the flight whose members include team 7, or Nothing if the player is on no
        ' team or the team is in no flight.
        If m_objFlightGroup.Players Then
            objFlight = FindByMember(TournamentPlayerID)
        Else
            Dim objTeam As CTeam
            With m_objFlightGroup.TeamGroup.Teams
                objTeam = .FindByMember(TournamentPlayerID)
                If objTeam Is Nothing = False Then
                    objFlight = FindByMember(objTeam)
                End If
            End With
        End If

        Return objFlight

    End Function

    Public Function FindByMember(ByVal objTournamentPlayer As CTournamentPlayer) As CFlight
        If m_objFlightGroup.Players AndAlso objTournamentPlayer Is Nothing = False Then
            Return FindByMember(objTournamentPlayer.ID)
        Else
            Return Nothing
        End If

    End Function

    Public Function FindByMember(ByVal objTeam As CTeam) As CFlight
        ' Applies only to a teams group; in a players group, or for a missing team, the result is
        ' Nothing.
        If m_objFlightGroup.Players = False AndAlso objTeam Is Nothing = False Then
            Return FindByMember(objTeam.ID)
        Else
            Return Nothing
        End If
    End Function

    Public Function FindByMember(ByVal MemberID As Integer) As CFlight
        ' See if any flights claim a member.

        Dim objFlightMembers As CFlightMembers
        Dim objFlightMember As CFlightMember

        ' Linear scan that returns the first flight, in collection order, whose Members contain
        ' MemberID as a player ID or a team ID, according to the group's Players flag.
        For Each objFlight As CFlight In Me

            objFlightMembers = objFlight.Members

            objFlightMember = objFlightMembers.Find(MemberID, TPPFlightMemberFind.MemberID)
            If objFlightMember Is Nothing = False Then
                Return objFlight ' found the flight!
            End If
        Next

        Return Nothing ' can't find the member.

    End Function

#End Region

End Class
