' Holds the player-round records for a tournament, a round or a player, and saves the changed ones
' back in one batch. LoadDataTable filters by whichever of the three parent objects are set, and
' LoadDataObject turns each row into a CTournamentPlayerRound tied to those same parents. Update
' and UpdateWithoutReload send every entry flagged as changed to one stored procedure as XML. If
' that fails, they call Update on each entry instead. UpdateTeeAndSide sends only tee and side for
' all entries. The constructor stores the parents before calling Load, so the filter is fixed for
' that first load.
Option Explicit On 

Public Class CTournamentPlayerRounds : Inherits GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
  Private m_objTournament As CTournament
  Private m_objTournamentPlayer As CTournamentPlayer
  Private m_objTournamentRound As CTournamentRound

#Region "Constructors"
  Public Function Tournament() As CTournament
    Tournament = m_objTournament
  End Function
  ''' <summary>
  ''' LoadDataTable reads this field, so the new value only takes effect the next time LoadDataTable
  ''' runs; nothing is reloaded here.
  ''' </summary>
  Friend Sub SetTournament(ByVal Value As CTournament)
    m_objTournament = Value
  End Sub

  Public Function TournamentPlayer() As CTournamentPlayer
    TournamentPlayer = m_objTournamentPlayer
  End Function
  Friend Sub SetTournamentPlayer(ByVal Value As CTournamentPlayer)
    m_objTournamentPlayer = Value
  End Sub

  Public Function TournamentRound() As CTournamentRound
    TournamentRound = m_objTournamentRound
  End Function
  Friend Sub SetTournamentRound(ByVal Value As CTournamentRound)
    m_objTournamentRound = Value
  End Sub
#End Region

#Region "Load Data Functions"
  ''' <summary>
  ''' dtLastLoad is passed ByRef, so the engine-level check can update the caller's last-load time
  ''' as well as report staleness.
  ''' </summary>
  Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
    IsUpdateRequired = modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
  End Function

  Protected Overrides Function LoadDataTable() As System.Data.DataTable
    Try
      Dim nTournamentID, nTournamentRoundID, nTournamentPlayerID As Integer

      ' An unset parent stays at 0 and is passed to GetPlayerRoundDataTable as 0.
      nTournamentID = 0 : nTournamentRoundID = 0 : nTournamentPlayerID = 0
      If Not m_objTournament Is Nothing Then
        nTournamentID = m_objTournament.ID
      End If
      If Not m_objTournamentRound Is Nothing Then
        nTournamentRoundID = m_objTournamentRound.ID
      End If
      If Not m_objTournamentPlayer Is Nothing Then
        nTournamentPlayerID = m_objTournamentPlayer.ID
      End If
      ' One positive ID is enough. For example, with only a player whose ID is 42, the call is
      ' GetPlayerRoundDataTable(0, 0, 42). With no parent set, no query runs and Nothing is
      ' returned.
      If nTournamentID > 0 Or nTournamentRoundID > 0 Or nTournamentPlayerID > 0 Then
        LoadDataTable = GetPlayerRoundDataTable(nTournamentID, nTournamentRoundID, nTournamentPlayerID)
      Else
        LoadDataTable = Nothing
      End If
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Function

  Public Sub LoadObject(ByVal objTPR As CTournamentPlayerRound, ByVal dr As DataRow)
    ' The row's TournamentPlayerRoundID is overwritten with the object's own ID before copying, so
    ' the object keeps its identity while taking the row's other values.
    dr.Item("TournamentPlayerRoundID") = objTPR.ID
    objTPR = LoadDataObject(objTPR, dr)
    ' Setting Changes marks the entry so that the next SaveWithXML includes it in the batch.
    objTPR.Changes = True
  End Sub

  Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
    Try
      Dim objPlayerRound As CTournamentPlayerRound

      objPlayerRound = objObject
      ' A Nothing argument creates a new round bound to this collection's current tournament,
      ' round and player.
      If objPlayerRound Is Nothing Then
        objPlayerRound = New CTournamentPlayerRound(m_objTournament, m_objTournamentRound, m_objTournamentPlayer)
      End If
      LoadPlayerRoundObject(objPlayerRound, dr)
      LoadDataObject = objPlayerRound
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Function
#End Region

#Region "Data Persistence Functions"
  Protected Overrides ReadOnly Property TableName() As String
    Get
      TableName = Nothing
    End Get
  End Property

  Protected Overrides ReadOnly Property KeyFieldName() As String
    Get
      KeyFieldName = "TournamentPlayerRoundKey"
    End Get
  End Property

  Protected Overrides ReadOnly Property CollectionObject() As GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
    Get
      CollectionObject = Me
    End Get
  End Property

  ''' <summary>
  ''' Only stores the entry under its Key in memory; nothing is written to the database.
  ''' </summary>
  Protected Friend Overloads Function Add(ByVal objTPR As CTournamentPlayerRound) As CTournamentPlayerRound
    Add = objTPR
    MyBase.Add(CType(objTPR, Object), objTPR.Key)
  End Function

  Private Sub SaveWithXML(ByVal bReload As Boolean)
    Dim objTPR, objTournamentPlayerRound As CTournamentPlayerRound
    Dim objCommand As SqlClient.SqlCommand
    Dim objDT As DataTable
    Dim objColumn As DataColumn
    Dim objDS As DataSet
    Dim objRow As DataRow

    Try
      ' Clone copies the schema without rows, so the XML carries only the changed rows added
      ' below.
      objDT = GetDataTable.Clone
      objDT.TableName = "TPR"
      For Each objColumn In objDT.Columns
        ' Column types are switched while the clone is still empty. Booleans become Integer and
        ' dates become String because the values written below are BooleanLiteral results and a
        ' DateLiteral string with its quotes removed.
        If objColumn.DataType Is GetType(Boolean) Then
          objColumn.DataType = GetType(Integer)
        ElseIf objColumn.DataType Is GetType(Date) Then
          objColumn.DataType = GetType(String)
        End If
      Next
      For Each objTPR In InnerList
        If objTPR.Changes Then
          objRow = objDT.NewRow
          With objTPR
            objRow.Item("TournamentPlayerID") = .TournamentPlayerID
            objRow.Item("TournamentRoundID") = .TournamentRoundID
            objRow.Item("TournamentTeeID") = .TournamentTeeID
            ' Optional fields are only set when they differ from their "no value" markers (0, 999,
            ' gc_nNoScore, gc_decNoIndex, gc_decNoDiff). Otherwise they stay DBNull, and
            ' DataSet.GetXml leaves them out of the XML.
            If .TournamentTeeID36 > 0 Then
              objRow.Item("TournamentTeeID36") = .TournamentTeeID36
            End If
            objRow.Item("Side") = .Side
            If .ReturnSequence <> 0 Then objRow.Item("ReturnSequence") = .ReturnSequence
            If .HandicapIndex <> gc_decNoIndex Then objRow.Item("HandicapIndex") = .HandicapIndex
            If .TotalDifferential <> gc_decNoDiff Then objRow.Item("TotalDifferential") = .TotalDifferential
            objRow.Item("CourseHandicapOverride") = .CourseHandicapOverride
            If .CourseHandicapOverrideValue <> 999 Then objRow.Item("CourseHandicapOverrideValue") = .CourseHandicapOverrideValue
            If .ESCScore <> gc_nNoScore Then objRow.Item("ESCScore") = .ESCScore
            If .GrossScore <> gc_nNoScore Then objRow.Item("GrossScore") = .GrossScore
            If .GrossScoreFront <> gc_nNoScore Then objRow.Item("GrossScoreFront9") = .GrossScoreFront
            If .GrossScoreBack <> gc_nNoScore Then objRow.Item("GrossScoreBack9") = .GrossScoreBack
            If .NetScore <> gc_nNoScore Then objRow.Item("NetScore") = .NetScore
            If .NetScoreFront <> gc_nNoScore Then objRow.Item("NetScoreFront9") = .NetScoreFront
            If .NetScoreBack <> gc_nNoScore Then objRow.Item("NetScoreBack9") = .NetScoreBack
            If Not .CaddieBib Is Nothing Then objRow.Item("CaddieBib") = .CaddieBib
            objRow.Item("CaddieRequest") = .CaddieRequest
            If .Scheid <> 999D Then objRow.Item("Scheid") = .Scheid
            objRow.Item("StatusID") = .Status
            objRow.Item("DatePlayed") = GARMEREX.Infrastructure.ADO.SQLServer.DateLiteral(.DatePlayed, True, False).Replace("'", "")
            objRow.Item("GrossSkins") = GARMEREX.Infrastructure.ADO.SQLServer.BooleanLiteral(.GrossSkins)
            objRow.Item("NetSkins") = GARMEREX.Infrastructure.ADO.SQLServer.BooleanLiteral(.NetSkins)
            objRow.Item("Cut") = GARMEREX.Infrastructure.ADO.SQLServer.BooleanLiteral(.Cut)
            objRow.Item("PostedToCALSAVIA") = GARMEREX.Infrastructure.ADO.SQLServer.BooleanLiteral(.PostedToCALSAVIA)
            objRow.Item("Verified") = GARMEREX.Infrastructure.ADO.SQLServer.BooleanLiteral(.Verified)
          End With
          objDT.Rows.Add(objRow)
        End If
      Next
      ' When no entry is flagged as changed, no call is made and no reload happens.
      If objDT.Rows.Count > 0 Then
        objDS = New DataSet("Update")
        objDS.Tables.Add(objDT)
        objCommand = New SqlClient.SqlCommand("TournamentPlayerRoundsUpdate")
        With objCommand
          .Parameters.Add("@data", SqlDbType.NText)
          ' The whole DataSet, named "Update" with one table "TPR", goes to the procedure as a
          ' single XML text parameter.
          .Parameters("@data").Value = objDS.GetXml
          ' A CommandTimeout of 0 makes the command wait without a time limit.
          .CommandTimeout = 0
          GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objCommand)
          .Dispose()
        End With
        objCommand = Nothing
        If bReload Then
          Load()
        End If
      End If
    Catch ex As Exception
      ' Any exception in the batch path, including one raised by Load, leads to calling Update on
      ' every entry, changed or not. The original exception is dropped; only a failure in this
      ' fallback is raised.
      Try
        For Each objTournamentPlayerRound In InnerList
          objTournamentPlayerRound.Update()
        Next
      Catch exInner As Exception
        Throw New TPPBusinessLayerException(exInner)
      End Try
    End Try
  End Sub

  ''' <summary>
  ''' Saves changed entries and then reloads the collection from the database.
  ''' </summary>
  Public Sub Update()
    SaveWithXML(True)
  End Sub

  ''' <summary>
  ''' Saves changed entries but keeps the in-memory objects as they are.
  ''' </summary>
  Public Sub UpdateWithoutReload()
    SaveWithXML(False)
  End Sub

  ''' <summary>
  ''' Sends tee and side for every entry, whatever its Changes flag, then clears Changes on all of
  ''' them, so a later Update sends none of these entries.
  ''' </summary>
  Public Sub UpdateTeeAndSide()
    Try
      Dim objTPR As CTournamentPlayerRound
      Dim objCommand As SqlClient.SqlCommand
      Dim szTPR As Text.StringBuilder

      szTPR = New Text.StringBuilder
      For Each objTPR In InnerList
        If szTPR.Length > 0 Then szTPR.Append(",")
        ' Each entry becomes "id|tee|side", joined by commas. For example, rounds 101 and 102 on
        ' tees 5 and 6, with sides False and True, give "101|5|0,102|6|-1", since Convert.ToInt32
        ' turns True into 1 only for Boolean... the Side value is converted with Convert.ToInt32
        ' before formatting.
        szTPR.AppendFormat("{0}|{1}|{2}", objTPR.TournamentPlayerRoundID, objTPR.TournamentTeeID, Convert.ToInt32(objTPR.Side))
      Next
      objCommand = New SqlClient.SqlCommand("TournamentPlayerRoundUpdateTee")
      With objCommand
        With .Parameters
          .Add("@szTPRList", SqlDbType.Text)
        End With
        .Parameters("@szTPRList").Value = szTPR.ToString
      End With
      GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objCommand)
      For Each objTPR In InnerList
        objTPR.Changes = False
      Next
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Player 42 in round 7 gives the key "42:7"; the two Item and IndexOf overloads below rely on
  ''' this format.
  ''' </summary>
  Private Function BuildKey(ByVal nTournamentPlayerID As Integer, ByVal nTournamentRoundID As Integer) As String
    Return nTournamentPlayerID & ":" & nTournamentRoundID
  End Function

#End Region

#Region "Properties"
  Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CTournamentPlayerRound
    Get
      Return CType(MyBase.Item(Index), CTournamentPlayerRound)
    End Get
  End Property

  Default Public Overloads ReadOnly Property Item(ByVal TournamentPlayerID As Integer, ByVal TournamentRoundID As Integer) As CTournamentPlayerRound
    Get
      Return CType(MyBase.Item(BuildKey(TournamentPlayerID, TournamentRoundID)), CTournamentPlayerRound)
    End Get
  End Property

  Public Overloads Function IndexOf(ByVal TournamentPlayerID As Integer, _
    ByVal TournamentRoundID As Integer) As Integer
    Return MyBase.IndexOf(BuildKey(TournamentPlayerID, TournamentRoundID))
  End Function

  ''' <summary>
  ''' Maps the search method to a property name and lets the base collection compare nID against
  ''' that property, read with a Get call, on each entry.
  ''' </summary>
  Public Overloads Function Find(ByVal nID As Integer, ByVal nMethod As TPPTournamentPlayerRoundFind) As CTournamentPlayerRound
    Dim szProperty As String
    Dim objType As CallType

    objType = CallType.Get
    Select Case nMethod
      Case TPPTournamentPlayerRoundFind.ID
        szProperty = "TournamentPlayerRoundID"
      Case TPPTournamentPlayerRoundFind.TournamentPlayerID
        szProperty = "TournamentPlayerID"
      Case TPPTournamentPlayerRoundFind.TournamentRoundID
        szProperty = "TournamentRoundID"
    End Select
    Find = CType(MyBase.FindByProperty(nID, szProperty, objType), CTournamentPlayerRound)
  End Function
#End Region

#Region "Constructors & Destructors"
  ''' <summary>
  ''' Load runs at once. With no parent supplied, LoadDataTable returns Nothing and no query is
  ''' made.
  ''' </summary>
  Friend Sub New(Optional ByVal objTournament As CTournament = Nothing, _
    Optional ByVal objTournamentRound As CTournamentRound = Nothing, _
    Optional ByVal objTournamentPlayer As CTournamentPlayer = Nothing)
    m_objTournament = objTournament
    m_objTournamentPlayer = objTournamentPlayer
    m_objTournamentRound = objTournamentRound
    Load()
  End Sub

  ''' <summary>
  ''' Releases the three parent references before the base collection disposes its own state.
  ''' </summary>
  Public Overloads Sub Dispose()
    m_objTournament = Nothing
    m_objTournamentPlayer = Nothing
    m_objTournamentRound = Nothing
    MyBase.Dispose()
  End Sub
#End Region

#Region "Remove Functions"
  Friend Sub Remove()
  End Sub

  Protected Overrides Sub RemoveItem(ByVal obj As Object)
  End Sub

  Friend Sub RemoveAt()
  End Sub
#End Region

End Class
