' Holds a tournament's entrants, loaded from the TournamentPlayerList database function and keyed
' by TournamentPlayerID. LoadDataTable also captures the engine's Players collection, which
' LoadDataObject needs to resolve each row's PlayerID, so the two must run in that order. The
' public Add saves a new entrant before storing it, so it is keyed by its saved ID. The DataRow
' Add copies a row into this collection as a new record. RemoveItem disposes an entrant and
' deletes it with a stored procedure, while the Remove overloads first locate the entrant with
' Find.
Option Explicit On 

Public Class CTournamentPlayers : Inherits GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
  Private m_objTournament As CTournament
  Private m_objPlayers As CPlayers

#Region "Constructors"
  ''' <summary>
  ''' Only replaces the reference; the collection is not reloaded, and the next LoadDataTable uses
  ''' the new tournament.
  ''' </summary>
  Friend Sub SetTournament(ByVal obj As CTournament)
    m_objTournament = obj
  End Sub

  Public Function Tournament() As CTournament
    Tournament = m_objTournament
  End Function

#End Region

#Region "Load Data Functions"
  ''' <summary>
  ''' dtLastLoad is ByRef, so the engine-level check can also update the caller's last-load time.
  ''' </summary>
  Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
    IsUpdateRequired = modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
  End Function

  ''' <summary>
  ''' Returns Nothing when no tournament is set. The rows come back ordered by name parts, then by
  ''' GARMEREXNumber and EntryNumber, so a fresh load is listed alphabetically.
  ''' </summary>
  Protected Overrides Function LoadDataTable() As System.Data.DataTable
    Try
      If Not m_objTournament Is Nothing Then
        Dim szSQL As String

        ' Captured here for LoadDataObject, which resolves each row's PlayerID against this
        ' collection.
        m_objPlayers = m_objTournament.TPPEngine.Players

        ' The tournament ID is an Integer, so it is joined straight into the SQL text for the
        ' database function call.
        szSQL = "SELECT * " & _
        "  FROM dbo.TournamentPlayerList(" & m_objTournament.ID & ") " & _
        "ORDER BY LastName, FirstName, MiddleName, Suffix, Prefix, " & _
        "GARMEREXNumber, EntryNumber"
        LoadDataTable = GARMEREX.TPP.Infrastructure.TPPDatabase.PopulateDataTable(szSQL)
      Else
        LoadDataTable = Nothing
      End If
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Function

  ''' <summary>
  ''' Null columns get fixed defaults: 999 for handicap indexes, 9999 for differentials and Scheid,
  ''' False for Exempt and Paid, 0 for Age and numeric sort sequences, TPPPro._Parent for Pro and
  ''' Walk for CaddieRequest.
  ''' </summary>
  Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
    Dim objTournamentPlayer As CTournamentPlayer
    Dim objPlayer As CPlayer

    LoadDataObject = Nothing
    ' Relies on m_objPlayers having been set by LoadDataTable. When the player is not in that
    ' collection, the result of Find is passed on unchanged.
    objPlayer = m_objPlayers.Find(CInt(dr.Item("PlayerID")), TPPPlayerFindMethod.ID)
    objTournamentPlayer = objObject
    If objTournamentPlayer Is Nothing Then
      objTournamentPlayer = New CTournamentPlayer(m_objTournament)
    End If
    With objTournamentPlayer
      ' ToString turns null text columns into empty strings instead of DBNull.
      .LoadValues(CInt(dr.Item("TournamentPlayerID")), objPlayer, dr.Item("Prefix").ToString, dr.Item("FirstName").ToString, _
        dr.Item("MiddleName").ToString, dr.Item("LastName").ToString, dr.Item("Suffix").ToString, _
        CInt(dr.Item("EntryNumber")), CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr.Item("HandicapIndex"), 999D), Decimal), _
        CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr.Item("HandicapIndex9Hole"), 999D), Decimal), CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr.Item("TotalDifferential"), 9999D), Decimal), _
        CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr.Item("TotalDifferential9Hole"), 9999D), Decimal), CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr.Item("Scheid"), 9999D), Decimal), _
        CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr.Item("Exempt"), False), Boolean), CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr.Item("Paid"), False), Boolean), _
        CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr.Item("Age"), 0), Integer), CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr.Item("Pro"), TPPPro._Parent), TPPPro), _
        CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr.Item("CaddieRequest"), TPPCaddieRequest.Walk), TPPCaddieRequest), _
        dr.Item("ClubName").ToString, dr.Item("Hometown").ToString, dr.Item("School").ToString, _
        CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr.Item("SortSequence1"), 0), Integer), _
        CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr.Item("SortSequence2"), 0), Integer), _
        CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr.Item("SortSequence3"), 0), Integer), _
        CType(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(dr.Item("SortSequence4"), 0), Integer), _
        dr.Item("SortSequenceAlpha1").ToString, dr.Item("SortSequenceAlpha2").ToString)
    End With
    LoadDataObject = objTournamentPlayer
  End Function
#End Region

#Region "Data Persistence Functions"
  Protected Overrides ReadOnly Property TableName() As String
    Get
      TableName = "TournamentPlayer"
    End Get
  End Property

  Protected Overrides ReadOnly Property KeyFieldName() As String
    Get
      KeyFieldName = "TournamentPlayerID"
    End Get
  End Property

  Protected Overrides ReadOnly Property CollectionObject() As GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
    Get
      CollectionObject = Me
    End Get
  End Property

  ''' <summary>
  ''' Blank text arguments, whether Nothing or "", take the player's own value, and _Parent for Pro
  ''' or CaddieRequest takes the player's setting. For example, passing only FirstName "Bob" keeps
  ''' "Bob" but copies LastName and ClubName from the player. Numeric arguments are never inherited.
  ''' </summary>
  Public Function Add(ByVal PlayerObject As CPlayer, Optional ByVal Prefix As String = Nothing, Optional ByVal FirstName As String = Nothing, Optional ByVal MiddleName As String = Nothing, Optional ByVal LastName As String = Nothing, Optional ByVal Suffix As String = Nothing, Optional ByVal EntryNumber As Integer = 0, Optional ByVal HandicapIndex As Decimal = 999D, Optional ByVal HandicapIndex9Hole As Decimal = 999D, Optional ByVal TotalDifferential As Decimal = 9999D, Optional ByVal TotalDifferential9Hole As Decimal = 9999D, Optional ByVal Scheid As Decimal = 999D, Optional ByVal Exempt As Boolean = False, Optional ByVal Paid As Boolean = False, Optional ByVal Age As Integer = 0, Optional ByVal Pro As TPPPro = TPPPro._Parent, Optional ByVal CaddieRequest As TPPCaddieRequest = TPPCaddieRequest._Parent, Optional ByVal ClubName As String = Nothing, Optional ByVal Hometown As String = Nothing, Optional ByVal School As String = Nothing, Optional ByVal SortSequence1 As Integer = 0, Optional ByVal SortSequence2 As Integer = 0, Optional ByVal SortSequence3 As Integer = 0, Optional ByVal SortSequence4 As Integer = 0, Optional ByVal SortSequenceAlpha1 As String = Nothing, Optional ByVal SortSequenceAlpha2 As String = Nothing) As CTournamentPlayer
    Try
      Dim objTournamentPlayer As CTournamentPlayer

      objTournamentPlayer = New CTournamentPlayer(m_objTournament)
      With PlayerObject
        If Pro = TPPPro._Parent Then
          Pro = PlayerObject.Pro
        End If
        If CaddieRequest = TPPCaddieRequest._Parent Then
          CaddieRequest = PlayerObject.CaddieRequest
        End If
        If Len(Prefix) = 0 Then
          Prefix = .Prefix
        End If
        If Len(FirstName) = 0 Then
          FirstName = .FirstName
        End If
        If Len(MiddleName) = 0 Then
          MiddleName = .MiddleName
        End If
        If Len(LastName) = 0 Then
          LastName = .LastName
        End If
        If Len(Suffix) = 0 Then
          Suffix = .Suffix
        End If
        If Len(ClubName) = 0 Then
          ClubName = .ClubName
        End If
        If Len(Hometown) = 0 Then
          Hometown = .Hometown
        End If
        If Len(School) = 0 Then
          School = .School
        End If
        ' The entrant starts with ID 0 and is saved before it enters the collection, so the base
        ' Add keys it by whatever ID it holds after Update.
        objTournamentPlayer.LoadValues(0, PlayerObject, Prefix, FirstName, MiddleName, LastName, Suffix, _
          EntryNumber, HandicapIndex, HandicapIndex9Hole, TotalDifferential, TotalDifferential9Hole, Scheid, _
          Exempt, Paid, Age, Pro, CaddieRequest, ClubName, Hometown, School, _
          SortSequence1, SortSequence2, SortSequence3, SortSequence4, SortSequenceAlpha1, SortSequenceAlpha2)
      End With
      objTournamentPlayer.Update()
      MyBase.Add(objTournamentPlayer, objTournamentPlayer.ID)
      Add = objTournamentPlayer
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Function

  ''' <summary>
  ''' An entrant whose TournamentPlayerID is already in the collection is returned as it is.
  ''' Otherwise the row is loaded, its ID is reset to 0 so Update saves it as a new record, and it
  ''' is stored under the ID it has after saving.
  ''' </summary>
  Friend Function Add(ByVal dr As DataRow) As CTournamentPlayer
    ' Check for TournamentPlayer in collection
    Add = Find(Convert.ToInt32(dr.Item("TournamentPlayerID")), TPPTournamentPlayerFind.ID)
    If Add Is Nothing Then
      Add = LoadDataObject(Nothing, dr)
      Add.ID = 0
      Add.Update()
      MyBase.Add(Add, Add.ID)
    End If
  End Function

  ''' <summary>
  ''' Attaches an existing entrant to this tournament and stores it in memory without a database
  ''' write.
  ''' </summary>
  Protected Friend Function Add(ByVal objTournamentPlayer As CTournamentPlayer) As CTournamentPlayer
    objTournamentPlayer.SetTournament(m_objTournament)
    Add = objTournamentPlayer
    MyBase.Add(CType(objTournamentPlayer, Object), objTournamentPlayer.ID)
  End Function


  Default Public ReadOnly Property Item(ByVal Index As Integer) As CTournamentPlayer
    Get
      Return CType(MyBase.Item(Index), CTournamentPlayer)
    End Get
  End Property

  Default Public ReadOnly Property Item(ByVal Key As String) As CTournamentPlayer
    Get
      Return CType(MyBase.Item(Key), CTournamentPlayer)
    End Get
  End Property

  Public Function IndexOf(ByVal TournamentID As Integer) As Integer
    Return MyBase.IndexOf(TournamentID)
  End Function

  ''' <summary>
  ''' Calls NameFull as a method on each entry and compares the result with szFind.
  ''' </summary>
  Public Function Find(ByVal szFind As String) As CTournamentPlayer
    Find = CType(MyBase.FindByProperty(szFind, "NameFull", CallType.Method), CTournamentPlayer)
  End Function

  ''' <summary>
  ''' ID looks the entry up by collection key. The other methods scan by property, reading it from
  ''' the entry's Player for PlayerID, GARMEREXNumber and LocalNumber.
  ''' </summary>
  Public Function Find(ByVal nID As Integer, ByVal nMethod As TPPTournamentPlayerFind) As CTournamentPlayer
    Dim szProperty, szObject As String
    Dim nType As CallType
    Dim bCanSearch As Boolean

    Select Case nMethod
      Case TPPTournamentPlayerFind.ID
        Find = CType(MyBase.Find(nID), CTournamentPlayer)
      Case Else
        nType = CallType.Get
        szObject = Nothing
        bCanSearch = nID > 0
        Select Case nMethod
          Case TPPTournamentPlayerFind.EntryNumber
            szProperty = "EntryNumber"
          Case TPPTournamentPlayerFind.PlayerID
            szProperty = "PlayerID"
            szObject = "Player"
          Case TPPTournamentPlayerFind.GARMEREXNumber
            szProperty = "GARMEREXNumber"
            szObject = "Player"
          Case TPPTournamentPlayerFind.LocalNumber
            szProperty = "LocalNumber"
            szObject = "Player"
        End Select
        ' A zero or negative nID returns Nothing without scanning. For example, Find(0,
        ' EntryNumber) never matches an entrant whose EntryNumber is 0.
        If nID > 0 Then
          If szObject Is Nothing Then
            Find = CType(MyBase.FindByProperty(nID, szProperty, nType), CTournamentPlayer)
          Else
            ' When szObject is set, the base search first reads the Player property of each entry
            ' and then reads the named property from that player.
            Find = CType(MyBase.FindByProperty(nID, szProperty, szObject, nType, nType), CTournamentPlayer)
          End If
        Else
          Find = Nothing
        End If
    End Select
  End Function

  ''' <summary>
  ''' Deletes from the database rather than only from memory. The ID is read before Dispose because
  ''' the entrant is not used again, and TournamentPlayerDelete gets that ID. A Nothing argument
  ''' does nothing.
  ''' </summary>
  Protected Overrides Sub RemoveItem(ByVal obj As Object)
    Dim nID As Integer
    Dim objCommand As SqlClient.SqlCommand
    Dim objTournamentPlayer As CTournamentPlayer

    Try
      If Not obj Is Nothing Then
        objTournamentPlayer = CType(obj, CTournamentPlayer)
        nID = objTournamentPlayer.ID
        objTournamentPlayer.Dispose()
        objTournamentPlayer = Nothing
        objCommand = New SqlClient.SqlCommand("TournamentPlayerDelete")
        With objCommand
          .Parameters.Add("@nTournamentPlayerID", nID)
          .CommandTimeout = 0
          GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(objCommand)
        End With
        objCommand.Dispose()
        objCommand = Nothing
      End If
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Sub

  Public Overloads Sub Remove(ByVal nID As Integer, ByVal nMethod As TPPTournamentPlayerFind)
    Dim objTournamentPlayer As CTournamentPlayer

    objTournamentPlayer = Find(nID, nMethod)
    If Not objTournamentPlayer Is Nothing Then
      ' The base collection is keyed by the ID as text, so the entrant is removed by CStr of its
      ' ID. If no entrant is found, nothing happens.
      MyBase.Remove(CStr(objTournamentPlayer.ID))
    End If
  End Sub

  Public Overloads Sub Remove(ByVal szName As String)
    Dim objTournamentPlayer As CTournamentPlayer

    ' Check for TournamentPlayer in collection
    objTournamentPlayer = Find(szName)
    If Not objTournamentPlayer Is Nothing Then
      MyBase.Remove(CStr(objTournamentPlayer.ID))
    End If
  End Sub
#End Region

#Region "Constructors & Destructors"
  Friend Sub New(ByVal objTournament As CTournament)
    m_objTournament = objTournament
    ' Loading happens at construction. A Nothing tournament makes LoadDataTable return Nothing, so
    ' no query runs.
    Load()
  End Sub

  Public Overloads Sub Dispose()
    ' Drops the tournament and Players references before the base collection disposes its own
    ' state.
    m_objTournament = Nothing
    m_objPlayers = Nothing
    MyBase.Dispose()
  End Sub
#End Region

#Region "Properties"
  ''
  ' This function returns an array list of all of the TournamentPlayer IDs.
  ''
  Function GetIDList() As GARMEREX.TPP.Infrastructure.CGHINIDArrayList
    Dim objTournamentPlayer As CTournamentPlayer

    GetIDList = New GARMEREX.TPP.Infrastructure.CGHINIDArrayList
    For Each objTournamentPlayer In Me
      GetIDList.Add(objTournamentPlayer.ID)
    Next
  End Function

#End Region
End Class
