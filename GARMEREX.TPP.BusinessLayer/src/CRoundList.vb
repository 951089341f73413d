' Base for lists of tournament rounds with their scoring settings, kept in a TPPList keyed by
' tournament round ID. Items come from loaded rows, from tournament rounds passed to Add, or from
' copying another list or a CRounds set. A tournament round can appear once, and adding it again
' throws. The stored procedures, ID parameter and ID value come from TPPList members this class
' does not override. Update rewrites the stored set by deleting it and writing each item back.
Option Strict On
Option Explicit On 

Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.TPP.Infrastructure

Public MustInherit Class CRoundList : Inherits TPPList

    ''' <summary>
    ''' Tournament handed to each new item. It is set in the constructor before the base load and
    ''' cleared by Dispose.
    ''' </summary>
    Private m_objTournament As CTournament

    Protected Overrides ReadOnly Property TableName() As String
        Get
            ' No table name. This value is also what UniqueIndexException receives on duplicates.
            Return Nothing
        End Get
    End Property

    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try
            Dim objRLI As CRoundListItem

            objRLI = CType(objObject, CRoundListItem)
            If (objRLI Is Nothing) Then
                objRLI = New CRoundListItem(m_objTournament)
            End If

            ' The round ID column must hold a value. A null method becomes 0, null balls become 1
            ' and a null pro flag becomes False.
            objRLI.LoadValues( _
                CInt(dr("TournamentRoundID")), _
                CType(NullToValue(dr("Method"), 0), TPPScoringMethod), _
                CInt(NullToValue(dr("Balls"), 1)), _
                CBool(NullToValue(dr("AlwaysUsePro"), False)))

            LoadDataObject = objRLI

        Catch e As Exception
            Throw New TPPBusinessLayerException(e)
        End Try
    End Function

    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            KeyFieldName = "TournamentRoundID"
        End Get
    End Property

    ' This adds an item to the collection
    Public Overloads Function Add(ByVal TournamentRound As CTournamentRound) As Global.GARMEREX.TPP.BusinessLayer.CRoundListItem
        Try

            Dim objRLI As CRoundListItem

            ' A duplicate round ID throws UniqueIndexException, which the catch below wraps in
            ' TPPBusinessLayerException like any other failure.
            objRLI = Find(TournamentRound.ID, TPPRoundListFind.TournamentRoundID)
            If (objRLI Is Nothing) Then
                objRLI = New CRoundListItem(m_objTournament)

                ' This overload fills the item from the tournament round alone. The next overload
                ' also sets the scoring method, balls and pro flag.
                objRLI.LoadValues(TournamentRound)
                MyBase.Add(objRLI, TournamentRound.ID)
                Return objRLI
            Else
                objRLI = Nothing
                Throw New UniqueIndexException(TableName)
            End If

        Catch e As Exception
            Throw New TPPBusinessLayerException(e)
        End Try
    End Function

    ' this is an overload for adding items to the collection when scoring information is available
    Public Overloads Function Add(ByVal TournamentRound As CTournamentRound, ByVal ScoringMethod As TPPScoringMethod, _
                 ByVal BallsToInclude As Integer, ByVal AlwaysUsePro As Boolean) As Global.GARMEREX.TPP.BusinessLayer.CRoundListItem
        Try

            Dim objRLI As CRoundListItem

            objRLI = Find(TournamentRound.ID, TPPRoundListFind.TournamentRoundID)
            If (objRLI Is Nothing) Then
                objRLI = New CRoundListItem(m_objTournament)

                objRLI.LoadValues(TournamentRound, ScoringMethod, BallsToInclude, AlwaysUsePro)
                MyBase.Add(objRLI, TournamentRound.ID)
                Return objRLI
            Else
                objRLI = Nothing
                Throw New UniqueIndexException(TableName)
            End If

        Catch e As Exception
            Throw New TPPBusinessLayerException(e)
        End Try
    End Function

    ' This adds an item to the collection
    Protected Friend Overloads Function Add(ByVal objRLI As CRoundListItem) As Global.GARMEREX.TPP.BusinessLayer.CRoundListItem
        ' Keys the item by its TournamentRoundID without a duplicate check.
        MyBase.Add(objRLI, objRLI.TournamentRoundID)
        Add = objRLI
    End Function

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As Global.GARMEREX.TPP.BusinessLayer.CRoundListItem
        Get
            Return CType(MyBase.Item(Index), CRoundListItem)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As Global.GARMEREX.TPP.BusinessLayer.CRoundListItem
        Get
            Return CType(MyBase.Item(Key), CRoundListItem)
        End Get
    End Property

    Public Overloads Function IndexOf(ByVal TournamentRoundID As Integer) As Integer
        IndexOf = MyBase.IndexOf(TournamentRoundID)
    End Function

    Public Function Find(ByVal nID As Integer, ByVal nMethod As TPPRoundListFind) As Global.GARMEREX.TPP.BusinessLayer.CRoundListItem
        Select Case nMethod
            Case TPPRoundListFind.TournamentRoundID
                Return CType(MyBase.Find(nID), CRoundListItem)
            Case TPPRoundListFind.Round
                ' Searches items by round number rather than by key. Any other method value falls
                ' through and returns Nothing.
                Return CType(MyBase.FindByProperty(nID, "Round", "Round", CallType.Get, CallType.Get), CRoundListItem)
        End Select
    End Function

    Protected Friend Overridable Sub Update()
        Dim objUpdate As SqlCommand
        Dim objClear As SqlCommand
        Dim objRLI As CRoundListItem

        objUpdate = New SqlCommand(Me.UpdateStoredProcedure)
        objClear = New SqlCommand(ClearStoredProcedure)

        Try

        ' The deletion runs first so rounds dropped from the list disappear. After that, one
        ' command is reused, with its four item parameters reassigned for each item.
        objClear.Parameters.Add(IDParameterName, IDValue)
        TPPDatabase.ExecuteStoredProc(objClear)

        With objUpdate.Parameters
            .Add(IDParameterName, IDValue)
            .Add("@nTournamentRoundID", SqlDbType.Int)
            .Add("@nMethod", SqlDbType.Int)
            .Add("@nBalls", SqlDbType.Int)
            .Add("@bAlwaysUsePro", SqlDbType.Bit)
        End With

        With objUpdate

            For Each objRLI In Me
                .Parameters("@nTournamentRoundID").Value = objRLI.TournamentRoundID
                .Parameters("@nMethod").Value = objRLI.ScoringMethod
                .Parameters("@nBalls").Value = objRLI.BallsToInclude
                .Parameters("@bAlwaysUsePro").Value = objRLI.AlwaysUsePro
                TPPDatabase.ExecuteStoredProc(objUpdate)
            Next

            .Dispose()
        End With

        Finally
            ' Both commands are disposed even when a database call fails.
            objClear.Dispose()
            objUpdate.Dispose()
        End Try

        objUpdate = Nothing

    End Sub

    Public Sub Copy(ByVal objRoundList As CRoundList)
        ' Clears first, so copying from Nothing leaves this list empty.
        MyBase.Clear()
        Dim objRLI As CRoundListItem
        If (objRoundList Is Nothing) Then
        Else
            ' Each source item object is added under its own TournamentRoundID.
            For Each objRLI In objRoundList
                Add(objRLI)
            Next
        End If
    End Sub

    Public Sub Copy(ByVal objRounds As CRounds, ByVal objTournamentRounds As CTournamentRounds)
        MyBase.Clear()
        Dim objTR As CTournamentRound
        Dim objRound As CRound

        If Not (objRounds Is Nothing) Then
            For Each objRound In objRounds
                ' Each round is matched to its tournament round by ID. Rounds with no match are
                ' skipped, and a round ID that appears twice makes Add throw.
                objTR = objTournamentRounds.Find(objRound.TournamentRoundID, TPPTournamentRoundFind.ID)
                If (objTR Is Nothing) Then
                Else
                    Add(objTR, objRound.ScoringMethod, objRound.Balls, objRound.AlwaysUsePro)
                End If
            Next
        End If
    End Sub
    Public Sub Remove(ByVal TournamentRoundID As Integer)
        ' Removes by string key, which is the tournament round ID.
        MyBase.Remove(TournamentRoundID.ToString)
    End Sub

    Friend Sub New(ByVal objTournament As CTournament)
        m_objTournament = objTournament

        ' The tournament is set before loading because LoadDataObject passes it to every new item.
        MyBase.Load()
    End Sub

    Public Overloads Sub Dispose()
        m_objTournament = Nothing
        MyBase.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the largest non-playoff round number that exists within the list
    ''' </summary>
    Public Function GetMaximumRound() As Integer
        Dim objRLI As CRoundListItem
        GetMaximumRound = 0
        ' Starts at 0, so an empty list returns 0. For items in rounds 1, 3 and 2 it returns 3.
        For Each objRLI In Me
            If (GetMaximumRound < objRLI.Round().Round) Then GetMaximumRound = objRLI.Round().Round
        Next

    End Function

    ' Gets a cRounds 
    Public Function GetRoundsList() As CRounds
        Dim objRLI As CRoundListItem
        GetRoundsList = New CRounds()
        For Each objRLI In Me
            ' Each item becomes a CRounds entry built from its round ID, scoring method and ball
            ' count.
            GetRoundsList.Add(objRLI.TournamentRoundID, objRLI.ScoringMethod, objRLI.BallsToInclude)
        Next
    End Function
End Class
