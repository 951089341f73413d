' Keeps, for one team group, a per-round setting of whether foursomes are used and a distribution
' value. The settings are loaded through the GARMEREXDataCollection base from the
' TeamGroupDistributionFoursomeList function and keyed by tournament round ID. The collection's
' constructor stores the group and loads at once, and LoadDataObject turns each row into a
' CTeamGroupDistributionFoursome. The public Add writes a new entry to the database, Update saves
' every loaded entry, and removing an item deletes its row with a stored procedure. A separate
' comparer orders entries by round number.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.TPP.Infrastructure

Public Class CTeamGroupDistributionFoursomes
    Inherits GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
    'can be nothing
    Private m_objTeamGroup As CTeamGroup
    '=================================================================
    Public Function TeamGroup() As CTeamGroup
        '=================================================================
        Return m_objTeamGroup
    End Function
    ''' <summary>
    ''' Replaces the group used for later loads, saves and deletes; entries already loaded keep
    ''' their own group reference.
    ''' </summary>
    Friend Sub SetTeamGroup(ByVal Value As CTeamGroup)
        '=================================================================
        m_objTeamGroup = Value
    End Sub

    ''' <summary>
    ''' Defers to modTPPEngine, passing the table name and the time of the last load, to decide
    ''' whether the cached rows need reloading.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
    End Function

    ''' <summary>
    ''' With no group there is nothing to query, so Nothing is returned. The group ID is an Integer
    ''' turned into text, so only digits enter the SQL, and rows come back ordered by the Round
    ''' column.
    ''' </summary>
    Protected Overrides Function LoadDataTable() As DataTable
        '=================================================================
        Try
            If Not m_objTeamGroup Is Nothing Then
                Dim szSQL As String = _
                            "SELECT *  FROM dbo.TeamGroupDistributionFoursomeList(" & CStr(m_objTeamGroup.ID) & ", 0, 0) ORDER BY [Round]"
                Return TPPDatabase.PopulateDataTable(szSQL)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Refills the object passed in when there is one, otherwise builds a new entry for this group.
    ''' TournamentRoundID, UseFoursome and FoursomePct must hold non-null values, or the conversion
    ''' fails and the error is wrapped.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
        '=================================================================
        Try
            Dim objTD As CTeamGroupDistributionFoursome
            objTD = CType(objObject, CTeamGroupDistributionFoursome)

            If objTD Is Nothing Then
                objTD = New CTeamGroupDistributionFoursome(m_objTeamGroup)
            End If
            objTD.LoadValues(Convert.ToInt32(dr("TournamentRoundID")), _
                             Convert.ToBoolean(dr("UseFoursome")), _
                             Convert.ToDecimal(dr("FoursomePct")))

            Return objTD
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Also used as the name in the UniqueIndexException raised by Add.
    ''' </summary>
    Protected Overrides ReadOnly Property TableName() As String
        '=================================================================
        Get
            Return "TeamGroupDistributionFoursome"
        End Get
    End Property

    ''' <summary>
    ''' Entries are keyed by round ID, matching the key used by the Friend Add and by Find.
    ''' </summary>
    Protected Overrides ReadOnly Property KeyFieldName() As String
        '=================================================================
        Get
            Return "TournamentRoundID"
        End Get
    End Property

    Protected Overrides ReadOnly Property CollectionObject() As GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
        '=================================================================
        Get
            Return Me
        End Get
    End Property


    ''' <summary>
    ''' Adds an already loaded entry under its round ID without saving it.
    ''' </summary>
    Protected Friend Overloads Function Add(ByVal objTD As CTeamGroupDistributionFoursome) As CTeamGroupDistributionFoursome
        '=================================================================

        MyBase.Add(objTD, objTD.TournamentRoundID)
        Return objTD
    End Function

    ''' <summary>
    ''' Refuses a round that Find already returns with a UniqueIndexException, which the catch wraps
    ''' in TPPBusinessLayerException. A new entry is written to the database through its own Update
    ''' before it is returned.
    ''' </summary>
    Public Overloads Function Add(ByVal Round As CTournamentRound, _
                                  ByVal UseFoursome As Boolean, _
                                  ByVal Distribution As Decimal) As CTeamGroupDistributionFoursome
        '=================================================================
        Try
            Dim objTD As CTeamGroupDistributionFoursome

            objTD = Find(Round)

            If objTD Is Nothing Then
                objTD = New CTeamGroupDistributionFoursome(m_objTeamGroup)
                objTD.LoadValues(Round, UseFoursome, Distribution)
                objTD.Update()
                Return objTD
            Else
                Throw New UniqueIndexException(TableName)
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    '=================================================================
    Public Sub Update()
        '=================================================================
        Dim objTD As CTeamGroupDistributionFoursome
        Try
            ' Saves each loaded entry in turn; the first failure stops the loop and leaves later
            ' entries unsaved.
            For Each objTD In MyBase.InnerList
                objTD.Update()
            Next objTD

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As CTeamGroupDistributionFoursome
        '=================================================================
        Get
            Return CType(MyBase.Item(Index), CTeamGroupDistributionFoursome)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Key As String) As CTeamGroupDistributionFoursome
        '=================================================================
        Get
            Return CType(MyBase.Item(Key), CTeamGroupDistributionFoursome)
        End Get
    End Property

    Public Overloads Function IndexOf(ByVal Round As CTournamentRound) As Integer
        '=================================================================
        Return MyBase.IndexOf(Round.ID)
    End Function

    ''' <summary>
    ''' Looks the round up by its ID as a string key: round ID 12 uses the key "12", not list
    ''' position 12, which the Integer indexer would use.
    ''' </summary>
    Public Function Find(ByVal Round As CTournamentRound) As CTeamGroupDistributionFoursome
        '=================================================================
        Return Me.Item(Round.ID.ToString)
    End Function

    ''' <summary>
    ''' Deletes the database row for this group and round. A Nothing item is ignored, and the group
    ''' reference must be set.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        '=================================================================
        Dim objTD As CTeamGroupDistributionFoursome
        Dim nRoundID As Integer
        Dim objCmdTD As SqlCommand

        objTD = CType(obj, CTeamGroupDistributionFoursome)

        If Not objTD Is Nothing Then

            nRoundID = objTD.TournamentRoundID

            objCmdTD = New SqlCommand("TeamGroupDistributionFoursomeDelete")

            With objCmdTD
                .Parameters.Add("@nTeamGroupID", m_objTeamGroup.ID)
                .Parameters.Add("@nTournamentRoundID", nRoundID)

                TPPDatabase.ExecuteStoredProc(objCmdTD)
            End With

            objCmdTD.Dispose()
            objCmdTD = Nothing

        End If
    End Sub

    ''' <summary>
    ''' Converts the ID to its string key before removing.
    ''' </summary>
    Public Overloads Sub Remove(ByVal RoundID As Integer)
        '=================================================================
        MyBase.Remove(RoundID.ToString)
    End Sub

    Public Overloads Sub Remove(ByVal Round As CTournamentRound)
        '=================================================================
        MyBase.Remove(Round.ID)
    End Sub

    ''' <summary>
    ''' The group is stored before MyBase.Load so LoadDataTable can build its query; reversing the
    ''' two steps would load with no group and get Nothing.
    ''' </summary>
    Friend Sub New(ByVal objTeamGroup As CTeamGroup)
        '=================================================================
        m_objTeamGroup = objTeamGroup
        MyBase.Load()
    End Sub

    ''' <summary>
    ''' Clears the group reference before the base class disposes.
    ''' </summary>
    Public Overloads Sub Dispose()
        '=================================================================
        m_objTeamGroup = Nothing
        MyBase.Dispose()
    End Sub

End Class

''' <summary>
''' Orders entries by the Round value of their tournament rounds, resolving each round lazily, so
''' every entry needs its group or a loaded round for the comparison to work.
''' </summary>
Public Class CTeamGroupDistributionsFoursomeSort
    Implements System.Collections.IComparer
    '=================================================================
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        '=================================================================
        Dim objTD1, objTD2 As CTeamGroupDistributionFoursome
        Dim nCompare As Integer
        objTD1 = CType(x, CTeamGroupDistributionFoursome)
        objTD2 = CType(y, CTeamGroupDistributionFoursome)

        'compare only by round
        nCompare = objTD1.TournamentRound.Round.CompareTo(objTD2.TournamentRound.Round)
        If nCompare = 0 Then
            nCompare = objTD1.TournamentRound.Round.CompareTo(objTD2.TournamentRound.Round)
        End If

        Return nCompare
    End Function
End Class

''' <summary>
''' One per-round foursome setting for a team group; it follows the same pattern as
''' CTeamGroupDistribution but has no position or gender.
''' </summary>
Public Class CTeamGroupDistributionFoursome

    Private m_objTR As CTournamentRound
    Private m_objTG As CTeamGroup
    'make sure anything added here is also added to the LoadValues methods
    Private m_nRoundID As Integer
    Private m_decDistribution As Decimal
    Private m_bUseFoursome As Boolean
    '=================================================================

    Public Function TeamGroup() As CTeamGroup
        '=================================================================
        Return m_objTG
    End Function
    Friend Sub SetTeamGroup(ByVal Value As CTeamGroup)
        '=================================================================
        m_objTG = Value
    End Sub

    Public ReadOnly Property TournamentRound() As CTournamentRound
        '=================================================================
        Get
            ' The round is looked up through the group's tournament on first access, and only when
            ' a positive ID is stored; the result is then cached.
            If m_objTR Is Nothing AndAlso m_nRoundID > 0 Then
                m_objTR = m_objTG.Tournament().Rounds.Find(m_nRoundID, TPPTournamentRoundFind.ID)
            End If
            Return m_objTR
        End Get
    End Property

    Public ReadOnly Property TournamentRoundID() As Integer
        '=================================================================
        Get
            ' Prefers the loaded round's ID over the stored one.
            If m_objTR Is Nothing Then
                Return m_nRoundID
            Else
                Return m_objTR.ID
            End If
        End Get
    End Property

    Public Property UseFoursome() As Boolean
        '=================================================================
        Get
            Return m_bUseFoursome
        End Get
        Set(ByVal Value As Boolean)
            m_bUseFoursome = Value
        End Set
    End Property

    Public Property Distribution() As Decimal
        '=================================================================
        Get
            Return m_decDistribution
        End Get
        Set(ByVal Value As Decimal)
            m_decDistribution = Value
        End Set
    End Property

    Friend Sub New(ByVal objTG As CTeamGroup)
        '=================================================================
        m_objTG = objTG
    End Sub

    Public Overloads Sub Dispose()
        '=================================================================
        m_objTR = Nothing
        m_objTG = Nothing
    End Sub

    ''' <summary>
    ''' Writes the group ID, round ID, distribution and flag through
    ''' TeamGroupDistributionFoursomeUpdate. The command is disposed in Finally, and failures come
    ''' back wrapped in TPPBusinessLayerException.
    ''' </summary>
    Public Sub Update()
        '=================================================================
        Dim objCmd As SqlCommand
        Try
            objCmd = New SqlCommand("TeamGroupDistributionFoursomeUpdate")
            With objCmd
                .Parameters.Add("@nTeamGroupID", m_objTG.ID)
                .Parameters.Add("@nTournamentRoundID", m_nRoundID)
                .Parameters.Add("@sDistribution", m_decDistribution)
                .Parameters.Add("@bUseFoursome", m_bUseFoursome)
                Try
                    TPPDatabase.ExecuteStoredProc(objCmd)
                Catch ex As Exception
                    Throw New TPPBusinessLayerException(ex)
                Finally
                    .Dispose()
                End Try
            End With
            objCmd = Nothing
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    Protected Friend Sub LoadValues(ByVal objRound As CTournamentRound, _
                                    ByVal bUseFoursome As Boolean, _
                                    ByVal decDistribution As Decimal)
        '=================================================================
        m_decDistribution = decDistribution
        m_objTR = objRound

        ' Keeps the ID in step with the object so Update and TournamentRoundID agree; objRound
        ' must not be Nothing.
        m_nRoundID = objRound.ID
        m_bUseFoursome = bUseFoursome
    End Sub

    ''' <summary>
    ''' Used when loading rows, where only the round ID is known; TournamentRound resolves the
    ''' object later.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nRoundID As Integer, _
                                    ByVal bUseFoursome As Boolean, _
                                    ByVal decDistribution As Decimal)
        '=================================================================

        m_decDistribution = decDistribution
        m_bUseFoursome = bUseFoursome
        m_nRoundID = nRoundID

    End Sub

End Class
