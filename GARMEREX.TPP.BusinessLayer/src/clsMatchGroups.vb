' Loads, creates and deletes a tournament's match groups, their per-round records and a round's
' playoff holes. CMatchGroups reads its rows from dbo.MatchGroupList ordered by name, turns each
' row into a CMatchGroup, saves new groups before keying them by ID, and runs MatchGroupDelete
' when a group is removed. CMatchGroupRounds loads a match group's rows from
' dbo.MatchGroupRoundsList ordered by round and supports finding and clearing them, but has no
' update procedure. CMatchGroupRoundPlayoffHoles reads a round's course holes into an array and
' writes the whole array back as one comma-separated string. Each class's constructor stores its
' owner and then loads at once, so the owner's ID must be usable when it is constructed.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Utilities

''' <summary>
''' clsMatchGroups.vb - Holds the CMatchGroups collection.
''' </summary>
Public Class CMatchGroups
    Inherits GARMEREXDataCollection

#Region "Simple Properties"
    ''' <summary>
    ''' Supplies the tournament ID for the load query and the owner for each new CMatchGroup. The
    ''' constructor sets it before MyBase.Load so the query can run.
    ''' </summary>
    Private m_objTournament As CTournament
    Friend Sub SetTournament(ByVal obj As CTournament)
        m_objTournament = obj
    End Sub
    Public Function Tournament() As CTournament
        Return m_objTournament
    End Function
    ''' <summary>
    ''' Hands the freshness check for this table to modTPPEngine, together with the time of the last
    ''' load.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function
#End Region

#Region "Fill Collection"
    ''' <summary>
    ''' Used by GARMEREXDataCollection.Load function...
    ''' </summary>
    Protected Overrides Function LoadDataTable() As DataTable
        Try
            ' With no tournament there is no ID to query by, so Nothing is returned instead of a
            ' table.
            If Not (m_objTournament Is Nothing) Then
                Dim szSQL As String
                ' The tournament ID is concatenated into the SQL text, and rows come back sorted
                ' by Name, so the loaded collection is in name order.
                szSQL = "SELECT *  " & _
                        " FROM dbo.MatchGroupList(" & CStr(m_objTournament.ID) & ")" & _
                        " ORDER BY [Name]"
                Return TPPDatabase.PopulateDataTable(szSQL)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
    ''' <summary>
    ''' Reuses objObject when the base class passes one in and otherwise makes a new CMatchGroup
    ''' bound to this tournament. Null MatchGroupType becomes Match, and null MatchGroupSize and
    ''' RoundRobinSetupID become 0. Null UseTBD and LastRoundFinish become False. FlightID,
    ''' ConsolationMethod, ScoringNet and Final36 are cast directly, so a null in any of them
    ''' throws, and the error is wrapped.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
        Try
            Dim objC As CMatchGroup = CType(objObject, CMatchGroup)
            Dim nByes As Integer
            If (objC Is Nothing) Then
                objC = New CMatchGroup(m_objTournament)
            End If
            'make Byes optional
            If dr.Table.Columns.Contains("Byes") Then
                nByes = Convert.ToInt32(SQLServer.NullToValue(dr("Byes"), 0))
            End If
            objC.LoadValues(CType(dr("MatchGroupID"), Integer), dr("Name").ToString, CType(SQLServer.NullToValue(dr("MatchGroupType"), TPPMatchGroupTypes.Match), TPPMatchGroupTypes), CType(SQLServer.NullToValue(dr("MatchGroupSize"), 0), Integer), CType(dr("FlightID"), Integer), CType(dr("ConsolationMethod"), TPPMatchPlayConsolationMethod), CType(dr("ScoringNet"), Boolean), CType(dr("Final36"), Boolean), CType(SQLServer.NullToValue(dr("RoundRobinSetupID"), 0), Integer), CType(SQLServer.NullToValue(dr("UseTBD"), False), Boolean), Convert.ToBoolean(SQLServer.NullToValue(dr("LastRoundFinish"), False)), nByes)
            Return objC
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "MatchGroup"
        End Get
    End Property
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "MatchGroupID"
        End Get
    End Property
    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property
#End Region

#Region "Create Collection"
    ''' <summary>
    ''' When CreateUniqueName is False, an existing group with the same name makes this throw
    ''' UniqueIndexException. When it is True (the default), no name check is made and True is
    ''' passed on to Update. Every exception raised here, including the missing-flight and duplicate
    ''' ones, reaches the caller wrapped in TPPBusinessLayerException.
    ''' </summary>
    Public Function Add(ByVal GroupName As String, ByVal Flight As CFlight, ByVal MatchGroupType As TPPMatchGroupTypes, ByVal MatchGroupSize As Integer, ByVal ConsolationMethod As TPPMatchPlayConsolationMethod, ByVal ScoringNet As Boolean, ByVal Final36 As Boolean, ByVal UseTBD As Boolean, ByVal Byes As Integer, Optional ByVal LastRoundFinish As Boolean = False, Optional ByVal RoundRobinSetup As CRoundRobinSetup = Nothing, Optional ByVal CreateUniqueName As Boolean = True) As CMatchGroup
        Try
            Dim objMG As CMatchGroup
            If Not (CreateUniqueName) Then
                objMG = Find(GroupName)
            End If
            If (Flight Is Nothing) Then
                Throw New MissingFieldException(TableName, "Flight")
            End If
            If (objMG Is Nothing) Then
                objMG = New CMatchGroup(m_objTournament)
                objMG.LoadValues(0, GroupName, MatchGroupType, MatchGroupSize, Flight, ConsolationMethod, ScoringNet, Final36, RoundRobinSetup, UseTBD, LastRoundFinish, Byes)
                ' The save happens before MyBase.Add because the collection key is read from
                ' objMG.ID; the group starts with ID 0 in LoadValues.
                objMG.Update(CreateUniqueName)
                MyBase.Add(objMG, objMG.ID)
                Return objMG
            Else
                objMG = Nothing
                Throw New UniqueIndexException(TableName)
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
    ''' <summary>
    ''' Adopts an already built group: it rebinds the group to this tournament and adds it under its
    ''' current ID, without touching the database.
    ''' </summary>
    Protected Friend Function Add(ByVal objMatchGroup As CMatchGroup) As CMatchGroup
        objMatchGroup.SetTournament(m_objTournament)
        MyBase.Add(objMatchGroup, objMatchGroup.ID)
        Return objMatchGroup
    End Function
    ''' <summary>
    ''' If a group with the row's Name already exists, that group is returned unchanged. Otherwise
    ''' the row is loaded through LoadDataObject, so it needs the same columns as a loaded row. Its
    ''' ID is reset to 0 and it is saved with Update(True) before being keyed by its ID.
    ''' </summary>
    Friend Function Add(ByVal dr As DataRow) As CMatchGroup
        Dim szGroupName As String = dr("Name").ToString()
        Dim objMatchGroup As CMatchGroup = Find(szGroupName)
        If (objMatchGroup Is Nothing) Then
            objMatchGroup = CType(LoadDataObject(Nothing, dr), CMatchGroup)
            objMatchGroup.ID = 0
            objMatchGroup.Update(True)
            MyBase.Add(objMatchGroup, objMatchGroup.ID)
        End If
        Return objMatchGroup
    End Function
    Default Public ReadOnly Property Item(ByVal Index As Integer) As CMatchGroup
        Get
            Return CType(MyBase.Item(Index), CMatchGroup)
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Key As String) As CMatchGroup
        Get
            Return CType(MyBase.Item(Key), CMatchGroup)
        End Get
    End Property
    Public Shadows Function IndexOf(ByVal MatchGroupID As Integer) As Integer
        Return MyBase.IndexOf(MatchGroupID)
    End Function
    Public Function Find(ByVal nID As Integer) As CMatchGroup
        Return CType(MyBase.Find(nID), CMatchGroup)
    End Function
    ''' <summary>
    ''' Looks up the group by its Name property. Add treats a Nothing result as "no such group".
    ''' </summary>
    Public Function Find(ByVal GroupName As String) As CMatchGroup
        Return CType(MyBase.FindByProperty(GroupName, "Name", CallType.Get), CMatchGroup)
    End Function
    ''' <summary>
    ''' Does nothing when no group has that name; otherwise it removes by ID.
    ''' </summary>
    Public Overloads Sub Remove(ByVal GroupName As String)
        Dim objMatchGroup As CMatchGroup = Find(GroupName)
        If Not (objMatchGroup Is Nothing) Then
            Dim nID As Integer = objMatchGroup.ID
            objMatchGroup = Nothing
            Remove(nID)
        End If
    End Sub
    ''' <summary>
    ''' Reads the ID before Dispose, because the object is disposed first and the database row is
    ''' deleted afterwards. A Nothing item is ignored.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        If Not (obj Is Nothing) Then
            Dim objMatchGroup As CMatchGroup = CType(obj, CMatchGroup)
            Dim nID As Integer = objMatchGroup.ID

            objMatchGroup.Dispose()
            objMatchGroup = Nothing

            Dim cmd As SqlClient.SqlCommand
            cmd = New SqlClient.SqlCommand("MatchGroupDelete")
            With cmd
                .Parameters.Add("@nMatchGroupID", nID)
                ' In SqlClient, a CommandTimeout of 0 makes the delete wait without limit.
                .CommandTimeout = 0 'no timeout
                TPPDatabase.ExecuteStoredProc(cmd)
            End With
            cmd.Dispose()
            cmd = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Removes by the decimal string form of the ID, e.g. ID 42 is removed under key "42".
    ''' </summary>
    Public Overloads Sub Remove(ByVal nID As Integer)
        MyBase.Remove(CStr(nID))
    End Sub
#End Region

#Region "Constructors/Destructors/Misc Functions"
    ''' <summary>
    ''' Loads the collection straight after storing the tournament, so the tournament must already
    ''' have its ID.
    ''' </summary>
    Friend Sub New(ByVal objTournament As CTournament)
        MyBase.New()
        m_objTournament = objTournament
        MyBase.Load()
    End Sub
    ''' <summary>
    ''' Drops the back-reference to the tournament before the base class disposes.
    ''' </summary>
    Public Sub Dispose()
        m_objTournament = Nothing
        MyBase.Dispose()
    End Sub
    ''' <summary>
    ''' Delegates to modTPPUtilityFunctions.FindMatch, passing this whole collection and the match
    ''' ID.
    ''' </summary>
    Public Function FindMatch(ByVal nMatchID As Integer) As CMatch
        Return modTPPUtilityFunctions.FindMatch(Me, nMatchID)
    End Function
#End Region

End Class

''' <summary>
'''   Holds Round-by-Round information for each match group.
''' </summary>
Public Class CMatchGroupRounds
    Inherits TPPList

    ''' <summary>
    ''' Supplies the ID used by IDValue and SelectSQL, and the owner for each CMatchGroupRound built
    ''' in LoadDataObject.
    ''' </summary>
    Private m_objMatchGroup As CMatchGroup
    Friend Sub SetMatchGroup(ByVal obj As CMatchGroup)
        m_objMatchGroup = obj
    End Sub
    Public Function MatchGroup() As CMatchGroup
        Return m_objMatchGroup
    End Function
    Protected Overrides ReadOnly Property IDParameterName() As String
        Get
            Return "@nMatchGroupID"
        End Get
    End Property
    Protected Overrides ReadOnly Property IDValue() As Integer
        Get
            If Not (m_objMatchGroup Is Nothing) Then
                Return m_objMatchGroup.ID
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returning Nothing means this list has no update procedure; only the clear procedure writes
    ''' to the database.
    ''' </summary>
    Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
        Get
            Return Nothing
        End Get
    End Property
    Protected Overrides ReadOnly Property ClearStoredProcedure() As String
        Get
            Return "MatchGroupRoundsDelete"
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing, the String default, when no match group is set. Otherwise it returns a
    ''' query for that group's rounds ordered by Round.
    ''' </summary>
    Protected Overrides ReadOnly Property SelectSQL() As String
        Get
            If Not (m_objMatchGroup Is Nothing) Then
                Dim szSQL As String
                szSQL = "SELECT *  " & _
                        " FROM dbo.MatchGroupRoundsList(" & CStr(m_objMatchGroup.ID) & ")" & _
                        " ORDER BY [Round]"
                Return szSQL
            End If
        End Get
    End Property
    ''' <summary>
    ''' Reuses or creates a CMatchGroupRound bound to the match group. A null Description becomes
    ''' Nothing and a null ConsolationMatchGroupID becomes 0. MatchGroupRoundID, TournamentRoundID
    ''' and Round are cast directly.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
        Try
            Dim objMG As CMatchGroupRound = CType(objObject, CMatchGroupRound)
            If (objMG Is Nothing) Then
                objMG = New CMatchGroupRound(m_objMatchGroup)
            End If
            objMG.LoadValues(CType(dr("MatchGroupRoundID"), Integer), CType(dr("TournamentRoundID"), Integer), CType(dr("Round"), Integer), CStr(SQLServer.NullToValue(dr("Description"), Nothing)), CType(SQLServer.NullToValue(dr("ConsolationMatchGroupID"), 0), Integer))
            Return objMG
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "MatchGroupRounds"
        End Get
    End Property
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "MatchGroupRoundID"
        End Get
    End Property

    Private Function Add() As CMatchGroupRound
        'CMatchGroupRounds exists only as a convenient way to delete, load, and find.
        'The actual update is handled by the CMatchGroup.Generate Matches Sub.
    End Function
    Default Public ReadOnly Property Item(ByVal Index As Integer) As CMatchGroupRound
        'Uses outer list collection (i.e. not sorted.List)
        Get
            Return CType(MyBase.Item(Index), CMatchGroupRound)
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Key As String) As CMatchGroupRound
        'Uses outer list collection (i.e. not sorted.List)
        Get
            Return CType(MyBase.Item(Key), CMatchGroupRound)
        End Get
    End Property
    Public Overloads Function IndexOf(ByVal MatchGroupRoundID As Integer) As Integer
        Return MyBase.IndexOf(MatchGroupRoundID)
    End Function
    ''' <summary>
    ''' TPPMatchGroupRoundFind.ID searches by key, while Round and TournamentRoundID search by
    ''' property value. Any other nMethod value matches no Case, so the function returns Nothing.
    ''' </summary>
    Public Function Find(ByVal nID As Integer, ByVal nMethod As TPPMatchGroupRoundFind) As CMatchGroupRound
        Select Case nMethod
            Case TPPMatchGroupRoundFind.ID
                Return CType(MyBase.Find(nID), CMatchGroupRound)
            Case TPPMatchGroupRoundFind.Round
                Return CType(MyBase.FindByProperty(nID, "Round", CallType.Get), CMatchGroupRound)
            Case TPPMatchGroupRoundFind.TournamentRoundID
                Return CType(MyBase.FindByProperty(nID, "TournamentRoundID", CallType.Get), CMatchGroupRound)
        End Select
    End Function
    Public Function Find(ByVal Description As String) As CMatchGroupRound
        Return CType(MyBase.FindByProperty(Description, "Description", CallType.Get), CMatchGroupRound)
    End Function
    Private Sub Remove()
    End Sub
    ''' <summary>
    ''' Removes all matchgrouprounds for this matchgroup from database (effectively a delete call).
    ''' </summary>
    Friend Overloads Sub Clear()
        MyBase.Clear()
    End Sub
    ''' <summary>
    ''' Stores the match group before MyBase.Load so that SelectSQL and IDValue have an ID to use.
    ''' </summary>
    Friend Sub New(ByVal objMatchGroup As CMatchGroup)
        MyBase.New()
        m_objMatchGroup = objMatchGroup
        MyBase.Load()
    End Sub
    Public Sub Dispose()
        m_objMatchGroup = Nothing
        MyBase.Dispose()
    End Sub

End Class

''' <summary>
''' CMatchGroupRoundPlayoffHoles.vb - Holds the matchGroupRoundHole collection.
''' </summary>
Public Class CMatchGroupRoundPlayoffHoles

    ''' <summary>
    ''' Holds the course-hole numbers in the order the list procedure returns them, or Nothing when
    ''' no result set came back. The setter replaces the array in memory only, and nothing is saved
    ''' until Update runs.
    ''' </summary>
    Private m_nHoles() As Integer
    Public Property PlayoffHoles() As Integer()
        Get
            Return m_nHoles
        End Get
        Set(ByVal Value() As Integer)
            m_nHoles = Value
        End Set
    End Property

    Private m_objMatchGroupRound As CMatchGroupRound
    ''' <summary>
    ''' Loads straight away from objMGR.ID, so objMGR must not be Nothing.
    ''' </summary>
    Friend Sub New(ByVal objMGR As CMatchGroupRound)
        m_objMatchGroupRound = objMGR
        LoadData()
    End Sub
    Public ReadOnly Property MatchGroupRound() As CMatchGroupRound
        Get
            Return m_objMatchGroupRound
        End Get
    End Property
    Private Sub LoadData()
        Dim cmd As New SqlClient.SqlCommand("MatchGroupRoundPlayoffHoleList")
        SQLServer.CreateParameter(cmd.Parameters, "@nMatchGroupRoundID", SqlDbType.Int, m_objMatchGroupRound.ID, ParameterDirection.Input, 0, 0, 0)
        Dim ds As DataSet = TPPDatabase.ExecuteStoredProcWithQuery(cmd)
        ' With no DataSet or no tables, the holes become Nothing; an empty table instead gives a
        ' zero-length array, since the upper bound is -1.
        If Not (ds Is Nothing) AndAlso (ds.Tables.Count > 0) Then
            Dim dt As DataTable = ds.Tables(0)
            ' The array's upper bound is Rows.Count - 1, e.g. 3 rows give slots 0 to 2, filled in
            ' row order.
            Dim nHoles(dt.Rows.Count - 1) As Integer
            Dim n As Integer = 0
            Dim dr As DataRow
            For Each dr In dt.Rows
                nHoles(n) = Convert.ToInt32(dr("CourseHole"))
                n += 1
            Next
            m_nHoles = nHoles
        Else
            m_nHoles = Nothing
        End If
    End Sub 'LoadData
    ''' <summary>
    ''' Clears the array and then saves, which sends a null hole list to the update procedure.
    ''' </summary>
    Public Sub Remove()
        m_nHoles = Nothing
        Update()
    End Sub
    Public Sub Update()

        Dim cmd As New SqlClient.SqlCommand("MatchGroupRoundPlayoffHoleUpdate")
        With cmd
            SQLServer.CreateParameter(.Parameters, "@nMatchGroupRoundID", SqlDbType.Int, m_objMatchGroupRound.ID, ParameterDirection.Input, 0, 0, 0)
            ' Joins the holes with commas, e.g. {1, 9, 18} becomes "1,9,18". A Nothing or empty
            ' array sends a null @szCourseHole instead.
            If (m_nHoles IsNot Nothing) AndAlso (m_nHoles.Length > 0) Then
                Dim objHoles As New System.Text.StringBuilder
                For Each nHole As Integer In m_nHoles
                    If objHoles.Length > 0 Then
                        objHoles.Append(","c)
                    End If
                    objHoles.Append(nHole)
                Next
                SQLServer.CreateParameter(.Parameters, "@szCourseHole", SqlDbType.VarChar, objHoles.ToString, ParameterDirection.Input, 8000, 0, 0)
            Else
                SQLServer.CreateParameter(.Parameters, "@szCourseHole", SqlDbType.VarChar, Nothing, ParameterDirection.Input, 8000, 0, 0)
            End If
        End With
        TPPDatabase.ExecuteStoredProc(cmd)
        cmd.Dispose()
        cmd = Nothing

    End Sub

End Class 'CMatchGroupRoundPlayoffHoles
