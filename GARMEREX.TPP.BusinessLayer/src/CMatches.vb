' Holds the CMatch objects of one match group round on top of TPPList. The overrides give the base
' class its SQL, procedure names, table and key names, and row-to-object conversion. The
' constructor stores the round and then calls Load, so rows are read through SelectSQL and turned
' into matches by LoadDataObject. The round must be supplied first, because SelectSQL and IDValue
' read it. The typed Item, IndexOf and Find members cast the base results to CMatch.
Option Strict On
Option Explicit On

Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.ADO
Imports System.Data
Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure

Public Class CMatches
    Inherits TPPList

    Private m_objMatchGroupRound As CMatchGroupRound

    Friend Sub SetMatchGroupRound(ByVal obj As CMatchGroupRound)
        m_objMatchGroupRound = obj
    End Sub

    Public Function MatchGroupRound() As CMatchGroupRound
        Return m_objMatchGroupRound
    End Function

    ' Overrides -----------------------------------------------------

    Protected Overrides ReadOnly Property IDParameterName() As String
        Get
            Return "@nMatchGroupRoundID"
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when no round is attached, because the getter ends without a Return.
    ''' </summary>
    Protected Overrides ReadOnly Property IDValue() As Integer
        Get
            If Not m_objMatchGroupRound Is Nothing Then
                Return m_objMatchGroupRound.ID
            End If
        End Get
    End Property

    Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
        Get
            Return "MatchUpdate"
        End Get
    End Property

    Protected Overrides ReadOnly Property ClearStoredProcedure() As String
        Get
            Return "MatchDelete"
        End Get
    End Property

    ''' <summary>
    ''' Builds the query from the round ID and its group ID. For example, round 12 in group 5
    ''' queries dbo.MatchList(12,5) ordered by MatchNumber. With no round attached, it returns
    ''' Nothing.
    ''' </summary>
    Protected Overrides ReadOnly Property SelectSQL() As String
        Get
            If Not m_objMatchGroupRound Is Nothing Then
                Return "SELECT *  " & _
                        " FROM dbo.MatchList(" & _
                                CStr(m_objMatchGroupRound.ID) & "," & _
                                CStr(m_objMatchGroupRound.MatchGroup.ID) & _
                            ") ORDER BY MatchNumber"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reuses the given object or creates a new CMatch bound to this round, then loads one row into
    ''' it. Missing IDs become 0, missing scores become the 9999 sentinel that Update turns back
    ''' into NULL, and a missing winner becomes 0. The bye and TBD columns are cast directly, so a
    ''' NULL there raises an error, which is wrapped in TPPBusinessLayerException.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
        Try
            Dim obj As CMatch = CType(objObject, CMatch)
            If obj Is Nothing Then
                obj = New CMatch(m_objMatchGroupRound)
            End If
            obj.LoadValues( _
                CType(dr("MatchID"), Integer), _
                CType(dr("MatchNumber"), Integer), _
                CType(SQLServer.NullToValue(dr("ATournamentPlayerID"), 0), Integer), _
                CType(SQLServer.NullToValue(dr("ATeamID"), 0), Integer), _
                CType(dr("ABye"), Boolean), _
                CType(dr("ATBD"), Boolean), _
                CType(SQLServer.NullToValue(dr("AQualifyingScore"), 9999), Integer), _
                Convert.ToDecimal(SQLServer.NullToValue(dr("AMatchScore"), 9999)), _
                CType(SQLServer.NullToValue(dr("BTournamentPlayerID"), 0), Integer), _
                CType(SQLServer.NullToValue(dr("BTeamID"), 0), Integer), _
                CType(dr("BBye"), Boolean), _
                CType(dr("BTBD"), Boolean), _
                CType(SQLServer.NullToValue(dr("BQualifyingScore"), 9999), Integer), _
                Convert.ToDecimal(SQLServer.NullToValue(dr("BMatchScore"), 9999)), _
                CType(SQLServer.NullToValue(dr("Winner"), 0), TPPMatchWinner), _
                CType(SQLServer.NullToValue(dr("HolesPlayed"), 0), Integer), _
                CType(SQLServer.NullToValue(dr("Result"), Nothing), String))
            Return obj
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "Match"
        End Get
    End Property

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "MatchID"
        End Get
    End Property

    Private Function Add() As CMatch

    End Function

#Region "     public properties & methods     "

    ''' <summary>
    ''' DirectCast throws InvalidCastException if the stored element is not a CMatch.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As CMatch
        Get
            Return DirectCast(MyBase.Item(Index), CMatch)
        End Get
    End Property

    Default Public Shadows ReadOnly Property Item(ByVal Key As String) As CMatch
        Get
            Return DirectCast(MyBase.Item(Key), CMatch)
        End Get
    End Property

    Public Shadows Function IndexOf(ByVal MatchID As Integer) As Integer
        Return MyBase.IndexOf(MatchID)
    End Function

    ''' <summary>
    ''' Finds by ID through the base Find, or by the MatchNumber property through FindByProperty.
    ''' Any other method value returns Nothing.
    ''' </summary>
    Public Function Find(ByVal nID As Integer, ByVal nMethod As TPPMatchFind) As CMatch
        Select Case nMethod
            Case TPPMatchFind.ID
                Return DirectCast(MyBase.Find(nID), CMatch)
            Case TPPMatchFind.MatchNumber
                Return DirectCast(MyBase.FindByProperty(nID, "MatchNumber", CallType.Get), CMatch)
        End Select
    End Function

    Private Sub Remove()

    End Sub

#End Region

#Region "     Friend Methods      "

    Friend Overloads Sub Clear()
        MyBase.Clear()
    End Sub

    ''' <summary>
    ''' Loads the round's matches immediately, so the round must be valid at construction.
    ''' </summary>
    Friend Sub New(ByVal objMatchGroupRound As CMatchGroupRound)
        m_objMatchGroupRound = objMatchGroupRound
        Load()
    End Sub

#End Region


    ''' <summary>
    ''' Releases the round reference before the base class disposes.
    ''' </summary>
    Public Sub Dispose()
        m_objMatchGroupRound = Nothing
        MyBase.Dispose()
    End Sub
End Class
