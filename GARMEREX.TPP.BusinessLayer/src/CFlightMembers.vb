' Keeps the ordered member list of one flight, where each member is either a tournament player or
' a team depending on the flight group's Players setting. The constructor stores the flight and
' calls Load. LoadDataTable reads dbo.FlightMemberList for that flight sorted by Position, and
' LoadDataObject turns each row into a CFlightMember. Both public Add overloads go through one
' private Add, which picks the player or the team, rejects a member the flight already holds,
' writes it at once with Update and keys it by FlightMemberID. Find and Remove accept either the
' FlightMemberID or the player or team ID, and RemoveItem deletes the row through the
' FlightMemberDelete procedure.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.ADO

Public Class CFlightMembers : Inherits GARMEREXDataCollection

#Region "Private Variables"
    ''' <summary>
    ''' The flight whose members are listed; LoadDataTable, the Add paths, Find and every new member
    ''' read it, so it must be set before any of them run.
    ''' </summary>
    Private m_objFlight As CFlight

#End Region

#Region "Friend properties"
    ''' <summary>
    ''' Rebinds the collection to another flight without reloading any rows.
    ''' </summary>
    Friend Sub SetFlight(ByVal obj As CFlight)
        m_objFlight = obj
    End Sub

    Public Function Flight() As CFlight
        Flight = m_objFlight
    End Function

#End Region

#Region "Protected methods and properties"
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        ' The staleness check is handed to modTPPEngine with this table name and the last load
        ' time, which is passed by reference.
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    Protected Overrides Function LoadDataTable() As DataTable
        Try
            Dim sql As String

            ' With no flight there is nothing to query and Nothing is returned; ties in Position
            ' are ordered by FlightMemberID so members keep the same order across loads.
            If m_objFlight Is Nothing = False Then
                sql = "SELECT *   FROM dbo.FlightMemberList(" & m_objFlight.ID & ")" & " " & _
                    "ORDER BY Position, FlightMemberID"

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
            Dim objFlightMember As CFlightMember = CType(objObject, CFlightMember)

            ' Reuses the object passed in when there is one, otherwise creates a member bound to
            ' this flight.
            If objFlightMember Is Nothing Then objFlightMember = New CFlightMember(m_objFlight)

            ' A null TournamentPlayerID or TeamID becomes 0, while FlightMemberID and Position are
            ' converted directly, so a null in either throws and is wrapped below.
            objFlightMember.LoadValues(CInt(dr("FlightMemberID")), CInt(NullToValue(dr("TournamentPlayerID"), 0)), CInt(NullToValue(dr("TeamID"), 0)), CInt(dr("Position")))

            Return objFlightMember

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "FlightMember"
        End Get
    End Property

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "FlightMemberID"
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property


#End Region

#Region "Public Methods and properties"
    ''' <summary>
    ''' Add a new member to the collection and to the database.
    ''' </summary>
    ''' <remarks>
    ''' The database is updated immediately.</remarks>
    Private Function Add(ByVal TournamentPlayer As CTournamentPlayer, ByVal Team As CTeam, ByVal Position As Integer) As CFlightMember
        Try

            Dim bPhysical As Boolean
            Dim nID As Integer

            ' Only one kind of member counts: in a players group the team argument is dropped,
            ' otherwise the player is dropped. For example Add(3, someTeam) on a players group
            ' leaves both references Nothing, so bPhysical is False and MissingFieldException is
            ' raised.
            If m_objFlight.FlightGroup.Players Then
                bPhysical = (TournamentPlayer Is Nothing = False)
                Team = Nothing
                If bPhysical Then nID = TournamentPlayer.ID
            Else
                bPhysical = (Team Is Nothing = False)
                TournamentPlayer = Nothing
                If bPhysical Then nID = Team.ID
            End If

            If bPhysical Then
                ' Searches by player or team ID, so the same player or team cannot be added to
                ' this flight twice.
                Dim objFltMbr As CFlightMember = Find(nID, TPPFlightMemberFind.MemberID)

                If objFltMbr Is Nothing Then
                    objFltMbr = New CFlightMember(m_objFlight)
                    objFltMbr.LoadValues(0, TournamentPlayer, Team, Position)
                    ' The member is written to the database first and then keyed by the ID read
                    ' after Update.
                    objFltMbr.Update()
                    MyBase.Add(objFltMbr, objFltMbr.ID)
                    Return objFltMbr
                Else
                    objFltMbr = Nothing
                    Throw New UniqueIndexException(TableName())
                End If
            Else
                Throw New MissingFieldException("Flight Member required")
            End If

        Catch ex As Exception
            ' Every failure, including the MissingFieldException and UniqueIndexException raised
            ' above, reaches the caller wrapped in TPPBusinessLayerException.
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function

    Public Function Add(ByVal Position As Integer, ByVal TournamentPlayer As CTournamentPlayer) As CFlightMember
        Return Add(TournamentPlayer, Nothing, Position)
    End Function

    Public Function Add(ByVal Position As Integer, ByVal Team As CTeam) As CFlightMember
        Return Add(Nothing, Team, Position)
    End Function

    ' Used in loading.
    Protected Friend Function Add(ByVal objFlightMember As CFlightMember) As CFlightMember
        ' Only rebinds the member to this flight and keys it by its existing ID; nothing is
        ' written to the database.
        objFlightMember.SetFlight(m_objFlight)
        MyBase.Add(objFlightMember, objFlightMember.ID)
        Return objFlightMember
    End Function


    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As CFlightMember
        Get
            Return CType(MyBase.Item(Index), CFlightMember)

        End Get
    End Property

    Default Public Shadows ReadOnly Property Item(ByVal Key As String) As CFlightMember
        Get
            Return CType(MyBase.Item(Key), CFlightMember)
        End Get
    End Property

    Public Shadows Function IndexOf(ByVal FlightMemberID As Integer) As Integer
        Return MyBase.IndexOf(FlightMemberID)
    End Function

    ''' <summary>
    ''' Find a flight member based on their ID or the memberpointer ID.
    ''' </summary>
    Public Function Find(ByVal nID As Integer, ByVal nMethod As TPPFlightMemberFind) As CFlightMember
        ' ID searches the collection keys, and MemberID matches by TournamentPlayer in player
        ' groups and by Team otherwise. Any other nMethod leaves the Select without a return, so
        ' the function returns Nothing.
        Select Case nMethod
            Case TPPFlightMemberFind.ID
                Return CType(MyBase.Find(nID), CFlightMember)

            Case TPPFlightMemberFind.MemberID
                ' by player or team id.
                If m_objFlight.FlightGroup.Players Then
                    Return CType(MyBase.FindByProperty(nID, "TournamentPlayerID", "TournamentPlayer", CallType.Get, CallType.Get), CFlightMember)
                Else
                    Return CType(MyBase.FindByProperty(nID, "TeamID", "Team", CallType.Get, CallType.Get), CFlightMember)
                End If

        End Select

    End Function

    Protected Overrides Sub RemoveItem(ByVal obj As Object)

        Dim objFlightMember As CFlightMember = CType(obj, CFlightMember)

        If objFlightMember Is Nothing = False Then
            Dim cmd As SqlClient.SqlCommand
            ' The ID is read before Dispose so the delete still has it; a Nothing argument is
            ' ignored.
            Dim nID As Integer = objFlightMember.ID

            cmd = New SqlClient.SqlCommand("FlightMemberDelete")

            With cmd
                .Parameters.Add("@nFlightMemberID", nID)
                TPPDatabase.ExecuteStoredProc(cmd)
            End With

            objFlightMember.Dispose()
            cmd.Dispose()
            cmd = Nothing
        End If
    End Sub

    Public Sub Remove(ByVal nID As Integer, ByVal nMethod As TPPFlightMemberFind)
        ' Resolving through Find lets callers remove by either lookup method, while the removal
        ' itself always goes by FlightMemberID; an unknown ID does nothing.
        Dim objFlightMember As CFlightMember = Find(nID, nMethod)
        If objFlightMember Is Nothing = False Then _
            MyBase.Remove(objFlightMember.ID)
    End Sub

    Friend Sub New(ByVal objFlight As CFlight)
        ' The flight is stored before Load because LoadDataTable returns Nothing while it is
        ' unset.
        m_objFlight = objFlight
        Load()
    End Sub

    Public Overloads Sub Dispose()
        ' Drops the flight reference before the base collection disposes itself.
        m_objFlight = Nothing
        MyBase.Dispose()
    End Sub


#End Region
End Class
