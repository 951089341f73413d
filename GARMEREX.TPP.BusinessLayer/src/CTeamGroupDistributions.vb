' Keeps the distribution entries of one team group, keyed by tournament round, position and
' gender. The base data collection loads rows from the TeamGroupDistributionList table function
' through LoadDataTable and turns each row into an entry through LoadDataObject, then asks
' modTPPEngine whether the loaded data is out of date. Public Add refuses a duplicate key, saves
' the new entry and then files it under a key from BuildKey. Removing an entry runs
' TeamGroupDistributionDelete through the RemoveItem override. A separate comparer orders entries
' by round number and then position.
Option Strict Off
Option Explicit On

Imports GARMEREX.TPP.Infrastructure


'====================================================================================================
'   CTeamGroupDistributions Collection
'====================================================================================================
Public Class CTeamGroupDistributions
    Inherits GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection

    Private m_objTeamGroup As CTeamGroup

    Public Function TeamGroup() As CTeamGroup
        Return m_objTeamGroup
    End Function

    Friend Sub SetTeamGroup(ByVal Value As CTeamGroup)
        m_objTeamGroup = Value
    End Sub

    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, _
                                                  ByRef dtLastLoad As DateTime) _
                                                  As Boolean
        ' The decision is delegated to modTPPEngine using the table name and the time of the last
        ' load, which it receives ByRef.
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    Protected Overrides Function LoadDataTable() As System.Data.DataTable
        Dim szSQL As String
        Dim objTable As DataTable

        Try
            ' Without an owning group there is nothing to query, and Nothing is returned. The
            ' constructor sets the group before loading for this reason.
            If Not m_objTeamGroup Is Nothing Then
                ' The two zero arguments are passed as written. Ordering by round and then
                ' position fixes the load order of the entries.
                szSQL = "SELECT *" & _
                        "  FROM dbo.TeamGroupDistributionList(" & m_objTeamGroup.ID & ", 0, 0)" & _
                        " ORDER BY [Round], [Position]"
                objTable = TPPDatabase.PopulateDataTable(szSQL)
                Return objTable
            Else
                Return Nothing
            End If
        Catch excp As Exception
            Throw New TPPBusinessLayerException(excp)
        End Try
    End Function

    Protected Overrides Function LoadDataObject(ByVal objObject As Object, _
                                                ByVal dr As DataRow) _
                                                As Object
        Dim objTPD As CTeamGroupDistribution

        Try
            ' A passed object is refilled in place. A new entry for this group is created only
            ' when none is given.
            objTPD = CType(objObject, CTeamGroupDistribution)
            If objTPD Is Nothing Then
                objTPD = New CTeamGroupDistribution(m_objTeamGroup)
            End If

            objTPD.LoadValues(CInt(dr("TournamentRoundID")), _
                              CInt(dr("Position")), _
                              TranslateGender(dr("Gender").ToString), _
                              CDec(dr("HandicapPct")))
            Return objTPD
        Catch excp As Exception
            Throw New TPPBusinessLayerException(excp)
        End Try
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "TeamGroupDistribution"
        End Get
    End Property

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "KeyField"
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

    Public Shared Function BuildKey( _
          ByVal nTournamentRoundID As Integer, _
          ByVal nPosition As Integer, _
          ByVal nGender As TPPGender _
          ) As String

        ' Builds "roundID:position:gender". For round ID 7 and position 2, the key starts with
        ' "7:2:" and ends with the text TranslateGender gives for the gender. Entries that differ
        ' only in gender therefore get separate keys.
        Dim key(4) As String

        key(0) = nTournamentRoundID.ToString
        key(1) = ":"
        key(2) = nPosition.ToString
        key(3) = ":"
        key(4) = modTPPEngine.TranslateGender(nGender)

        Return String.Concat(key)
    End Function

    Protected Friend Function Add(ByVal objTD As CTeamGroupDistribution) As CTeamGroupDistribution

        ' This Friend overload only files an already built entry under its key. It does not save
        ' it or check for duplicates.
        MyBase.Add(objTD, BuildKey(objTD.TournamentRoundID, objTD.Position, objTD.Gender))
        Return objTD
    End Function

    Public Function Add( _
          ByVal Round As CTournamentRound, _
          ByVal Position As Integer, _
          ByVal nGender As TPPGender, _
          ByVal Distribution As Decimal _
          ) As CTeamGroupDistribution

        Dim objTeamDistribution As CTeamGroupDistribution

        Try
            ' A gender value of 0 is rejected, so every key carries a real gender.
            If nGender = 0 Then Throw New ArgumentException("Gender must be male or female")

            ' If an entry with the same round, position and gender already exists,
            ' UniqueIndexException is raised, and it reaches the caller wrapped in
            ' TPPBusinessLayerException.
            objTeamDistribution = Find(Round, Position, nGender)
            If objTeamDistribution Is Nothing Then
                objTeamDistribution = New CTeamGroupDistribution(m_objTeamGroup)
                objTeamDistribution.LoadValues(Round, Position, nGender, Distribution)
                ' The new entry is saved before it is added, so a failed save leaves the
                ' collection unchanged.
                objTeamDistribution.Update()
                Add(objTeamDistribution)
                Return objTeamDistribution
            Else
                Throw New UniqueIndexException(TableName)
            End If
        Catch excp As Exception
            Throw New TPPBusinessLayerException(excp)
        End Try
    End Function

    Public Sub Update()
        Dim objTeamDistribution As CTeamGroupDistribution

        Try
            ' Saves each entry in list order. The first failure stops the loop and is rethrown
            ' wrapped, and entries after it are not saved.
            For Each objTeamDistribution In InnerList
                objTeamDistribution.Update()
            Next
        Catch excp As Exception
            Throw New TPPBusinessLayerException(excp)
        End Try
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As CTeamGroupDistribution
        Get
            Return CType(MyBase.Item(Index), CTeamGroupDistribution)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Key As String) As CTeamGroupDistribution
        Get
            Return CType(MyBase.Item(Key), CTeamGroupDistribution)
        End Get
    End Property

    Public Function IndexOf( _
          ByVal Round As CTournamentRound, _
          ByVal Position As Integer, _
          ByVal Gender As TPPGender _
          ) As Integer
        ' The round is read through Round.ID, so a round of Nothing cannot be used here or in
        ' Find.
        Return MyBase.IndexOf(BuildKey(Round.ID, Position, Gender))
    End Function

    Public Function Find( _
          ByVal Round As CTournamentRound, _
          ByVal Position As Integer, _
          ByVal Gender As TPPGender _
          ) As CTeamGroupDistribution

        Return CType(Item(BuildKey(Round.ID, Position, Gender)), CTeamGroupDistribution)
    End Function

    ''' <summary>
    ''' Deletes the row by group, round and position. No gender is passed, so the delete is not
    ''' narrowed by gender. The command is disposed even when the call fails.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        Dim objDist As CTeamGroupDistribution
        Dim nPosition As Integer
        Dim nTournamentRoundID As Integer
        Dim cmd As SqlClient.SqlCommand

        objDist = CType(obj, CTeamGroupDistribution)
        If Not objDist Is Nothing Then
            nPosition = objDist.Position
            nTournamentRoundID = objDist.TournamentRoundID

            cmd = New SqlClient.SqlCommand("TeamGroupDistributionDelete")
            Try
                With cmd
                    .Parameters.Add("@nTeamGroupID", m_objTeamGroup.ID)
                    .Parameters.Add("@nTournamentRoundID", nTournamentRoundID)
                    .Parameters.Add("@nPosition", nPosition)

                    TPPDatabase.ExecuteStoredProc(cmd)
                End With
            Finally
                cmd.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Removes the entries of that position in every round and gender; keys also hold round and
    ''' gender, so the position alone is no key.
    ''' </summary>
    Public Overloads Sub Remove(ByVal Position As Integer)
        Dim nIndex As Integer

        ' Going from the last index down keeps the indexes still to be visited valid after each
        ' RemoveAt.
        For nIndex = Count - 1 To 0 Step -1
            If Item(nIndex).Position = Position Then RemoveAt(nIndex)
        Next
    End Sub

    'Memory Management Routines
    Friend Sub New(ByVal objTeamGroup As CTeamGroup)
        MyBase.New()
        m_objTeamGroup = objTeamGroup
        ' m_objTeamGroup is set before MyBase.Load so that LoadDataTable can build its query.
        MyBase.Load()
    End Sub

    Public Sub Dispose()
        m_objTeamGroup = Nothing
        MyBase.Dispose()
    End Sub

End Class

''' <summary>
''' Sorts entries by the Round value of their tournament round, then by position. Gender is not
''' compared, so two entries that differ only in gender compare as equal.
''' </summary>
Public Class CTeamGroupDistributionsSort
    Implements IComparer

    Public Function Compare( _
          ByVal x As Object, _
          ByVal y As Object _
          ) As Integer _
          Implements IComparer.Compare

        Dim objDist1 As CTeamGroupDistribution
        Dim objDist2 As CTeamGroupDistribution
        Dim nResult As Integer

        objDist1 = CType(x, CTeamGroupDistribution)
        objDist2 = CType(y, CTeamGroupDistribution)

        nResult = objDist1.TournamentRound.Round.CompareTo(objDist2.TournamentRound.Round)
        If nResult = 0 Then
            nResult = objDist1.Position.CompareTo(objDist2.Position)
        End If
        Return nResult

    End Function

End Class
