' Keeps the pairing groups of one pairing wave as a keyed collection, each group a CPairingGroup
' filled from a row and keyed by its PairingGroupID. Rows come either from the database function
' PairingGroupList for the wave, or from group and member tables handed in by the caller, which
' are held in two fields for a single load and then cleared. Adding a group writes it to the
' database first and then keys it by the ID that Update leaves on it. Removing one deletes its row
' through a stored procedure. The wave reference has to be set before any load, because the query,
' the row filter and each new group all use it.
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure

Public Class CPairingGroups
    Inherits GARMEREXDataCollection

#Region " Private variables "

    ''' <summary>
    ''' Owning wave: it supplies the ID for the query and the row filter, and it is passed to every
    ''' group created here.
    ''' </summary>
    Private m_objPairingWave As CPairingWave
    ''' <summary>
    ''' Group rows supplied by the caller, used for the current load only. Nothing means the rows
    ''' are read from the database.
    ''' </summary>
    Private m_dtGroup As DataTable
    ''' <summary>
    ''' Member rows supplied by the caller, handed to each group during the current load only.
    ''' Nothing means no members are loaded.
    ''' </summary>
    Private m_dtMembers As DataTable

#End Region

#Region " Friend subs "

    Friend Sub SetPairingWave(ByVal obj As CPairingWave)
        m_objPairingWave = obj
    End Sub

#End Region

#Region " Public properties "

    Public Function PairingWave() As CPairingWave
        Return m_objPairingWave
    End Function

#End Region

#Region " GARMEREXDataCollection overrides "

    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        ' if we directly updating the pairing group datatable do not check the DB
        If Not (m_dtGroup Is Nothing And m_objPairingWave IsNot Nothing) Then
            Return True
        End If
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    Protected Overrides Function LoadDataTable() As DataTable
        'Get groups.
        Try
            Dim strSQL As String

            ' With no wave there is nothing to query, so the result is Nothing.
            If Not m_objPairingWave Is Nothing Then
                ' A held table is returned as it is, so the rows given to Load(dtGroups,
                ' dtMembers) take the place of the database query.
                If m_dtGroup Is Nothing Then
                    strSQL = "SELECT * " & _
                            "  FROM dbo.PairingGroupList(" & m_objPairingWave.ID & ") ORDER BY [GroupNumber]"
                    Return TPPDatabase.PopulateDataTable(strSQL)
                Else
                    Return m_dtGroup
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Any failure, including one from the query, is rethrown wrapped in
            ' TPPBusinessLayerException.
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try
            Dim objPairingGroup As CPairingGroup
            objPairingGroup = CType(objObject, CPairingGroup)
            ' An existing object is refilled in place; otherwise a new group is created and bound
            ' to this collection's wave.
            If objPairingGroup Is Nothing Then objPairingGroup = New CPairingGroup(m_objPairingWave)

            With objPairingGroup
                ' The first time is built from Hour and Minute with zero seconds, so Hour 9 and
                ' Minute 30 give 9:30:00. Hour36 and Minute36 may be NULL, in which case they
                ' become 0 and the second time is 0:00:00.
                .LoadValues(CType(dr.Item("PairingGroupID"), Integer), _
                            CType(dr.Item("Tee"), Integer), _
                            dr.Item("SubTee").ToString, _
                            CType(dr.Item("GroupNumber"), Integer), _
                           TimeSerial(CType(dr.Item("Hour"), Integer), CType(dr.Item("Minute"), Integer), 0), _
                           TimeSerial(CType(SQLServer.NullToValue(dr.Item("Hour36"), 0), Integer), _
                                      CType(SQLServer.NullToValue(dr.Item("Minute36"), 0), Integer), 0))


                ' Members are attached only during a load that received a members table, and the
                ' whole table is passed to each group.
                If m_dtMembers IsNot Nothing Then
                    .LoadMembers(m_dtMembers)
                End If
            End With
            Return objPairingGroup
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            'string Value that corresponds to table in the database.
            Return "PairingGroup"
        End Get
    End Property
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            'Key Field corresponds to the primary key in the table.
            Return "PairingGroupID"
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

#End Region

#Region " Public subs "

    ''' <summary>
    ''' Loads from in-memory tables instead of the database. Only the rows of dtGroups whose
    ''' PairingWaveID equals this wave's PairingWaveID are copied, into a new table cloned from its
    ''' schema, so the caller's table is not changed. With dtGroups set to Nothing, the load falls
    ''' back to the database query.
    ''' </summary>
    Friend Overloads Sub Load(ByVal dtGroups As DataTable, ByVal dtMembers As DataTable)
        Dim rows() As System.Data.DataRow
        Dim dr As System.Data.DataRow
        If Not dtGroups Is Nothing Then
            rows = dtGroups.Select("PairingWaveID = " & m_objPairingWave.PairingWaveID)
            ' load the relevant part
            m_dtGroup = dtGroups.Clone()
            For Each dr In rows
                m_dtGroup.Rows.Add(dr.ItemArray)
            Next
        Else
            m_dtGroup = Nothing
        End If
        m_dtMembers = dtMembers
        ' Both fields must be set before this call, because LoadDataTable and LoadDataObject read
        ' them during the base load.
        Load()
    End Sub
    Overloads Overrides Sub Load()
        MyBase.Load()
        ' after first load reset to avoid reload
        m_dtGroup = Nothing
        m_dtMembers = Nothing
    End Sub
#End Region

#Region " Public modify methods - add/remove/find/indexers "

    ''' <summary>
    ''' Creates and persists a group. Its values go in with ID 0, Update writes it, and the ID read
    ''' afterwards becomes the collection key. If Update throws, nothing is added, and the error is
    ''' wrapped in TPPBusinessLayerException.
    ''' </summary>
    Public Function Add(ByVal Tee As Integer, _
                        ByVal GroupNumber As Integer, _
                        ByVal Time As Date, _
              Optional ByVal SubTee As String = Nothing, _
              Optional ByVal Time36 As Date = Nothing) As CPairingGroup
        'Add pairing groups.
        Try
            Dim objPairingGroup As New CPairingGroup(m_objPairingWave)
            With objPairingGroup
                .LoadValues(0, Tee, SubTee, GroupNumber, Time, Time36)
                .Update()
                MyBase.Add(objPairingGroup, .ID)
            End With
            Return objPairingGroup
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Attaches a group that is already built, with no database write. It is rebound to this
    ''' collection's wave and keyed by its current ID.
    ''' </summary>
    Protected Friend Function Add(ByVal objPairingGroup As CPairingGroup) As CPairingGroup
        objPairingGroup.SetWave(Me.m_objPairingWave)
        MyBase.Add(objPairingGroup, objPairingGroup.ID)
        Return objPairingGroup
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CPairingGroup
        Get
            Return CType(MyBase.Item(Index), CPairingGroup)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CPairingGroup
        Get
            Return CType(MyBase.Item(Key), CPairingGroup)
        End Get
    End Property

    Public Overloads Function IndexOf(ByVal PairingGroupID As Integer) As Integer
        Return MyBase.IndexOf(PairingGroupID)
    End Function
    Public Function Find(ByVal nID As Integer, _
                         ByVal nMethod As TPPPairingGroupFind) As CPairingGroup
        ' ID looks up the collection key, which is the ID as a string; GroupNumber searches the
        ' items by their GroupNumber property. Any other method value, or no match, yields
        ' Nothing.
        Select Case nMethod
            Case TPPPairingGroupFind.ID
                Return CType(MyBase.Find(nID.ToString), CPairingGroup)
            Case TPPPairingGroupFind.GroupNumber
                Return CType(MyBase.FindByProperty(nID, "GroupNumber", CallType.Get), CPairingGroup)
        End Select
    End Function
    Public Sub Remove(ByVal nID As Integer, _
                      ByVal nMethod As TPPPairingGroupFind)
        Dim obj As CPairingGroup
        obj = Find(nID, nMethod)
        If Not obj Is Nothing Then
            ' Whichever lookup found the group, the removal key is its ID as a string, so removing
            ' by group number still removes by ID.
            nID = obj.ID
            obj = Nothing
            MyBase.Remove(CStr(nID))
        End If
    End Sub

    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        If Not obj Is Nothing Then
            Dim nID As Integer
            Dim objSQLCommand As SqlClient.SqlCommand
            Dim objPairingGroup As CPairingGroup
            objPairingGroup = CType(obj, CPairingGroup)
            ' The ID is read before Dispose so that the delete command still has it after the
            ' object is released.
            nID = objPairingGroup.ID
            objPairingGroup.Dispose()
            objPairingGroup = Nothing
            ' The row is deleted through the PairingGroupDelete stored procedure, using the
            ' captured ID.
            objSQLCommand = New SqlClient.SqlCommand("PairingGroupDelete")
            With objSQLCommand
                .Parameters.Add("@nPairingGroupID", nID)
                TPPDatabase.ExecuteStoredProc(objSQLCommand)
            End With
            objSQLCommand.Dispose()
            objSQLCommand = Nothing
        End If
    End Sub

#End Region

#Region " Classes "

    Friend Sub New(ByVal objPairingWave As CPairingWave, ByVal dtGroups As DataTable, ByVal dtMembers As DataTable)
        MyBase.New()
        ' The wave must be assigned before Load, because the row filter reads its PairingWaveID.
        m_objPairingWave = objPairingWave
        Me.Load(dtGroups, dtMembers)
    End Sub
    Friend Sub New(ByVal objPairingWave As CPairingWave)
        MyBase.New()
        m_objPairingWave = objPairingWave
        ' No caller tables are held on this path, so the groups come from PairingGroupList.
        Load()
    End Sub
    Overloads Sub Dispose()
        ' remove ref to pairing wave
        m_objPairingWave = Nothing
        MyBase.Dispose()
    End Sub

#End Region

End Class
