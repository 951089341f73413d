' Holds one prize distribution's settings: its type, cut and round values with their use flags,
' decimal places and the award-full flag. It saves them, with their detail rows, through stored
' procedures, and builds prize result tables per flight by handing itself to
' CPrizeDistributionCalculation objects that share its engine. The file also holds a gift
' certificate collection that fills itself from a table-valued query through
' GARMEREXDataCollection hooks and saves each addition and removal through stored procedures. A
' comparer orders certificates by number, then by ID.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Utilities

''' <summary>
''' The settings depend on the type. The Type setter resets or defaults other fields, and the cut,
''' round and decimal accessors ignore writes for types they do not apply to, so set Type before the
''' other values.
''' </summary>
Public Class CPrizeDistribution
  Implements IDisposable

  ''' <summary>
  ''' Passed to every CPrizeDistributionCalculation built here. Dispose clears it.
  ''' </summary>
  Private m_objTPP As CTPPPrizeEngine
  Private m_szName As String
  Private m_nID As Integer
  Private m_nDecimal As Integer
  Private m_nType As TPPPrizeTypes
  ''' <summary>
  ''' Cached detail collection. Detail and DetailObject create it on first use, and Update replaces
  ''' it after a successful save.
  ''' </summary>
  Private m_objDetail As CPrizeDistributionDetail
  ''' <summary>
  ''' Cut and round values. Both are forced to 0 whenever Type is set to Merchandise.
  ''' </summary>
  Private m_decCut As Decimal
  Private m_decRound As Decimal
  Private m_bAwardFull As Boolean = False
  ''' <summary>
  ''' The round flag decides whether GetDistributionPerRoundFlight adds per-round prizes at all.
  ''' </summary>
  Private m_bUseCutValue As Boolean
  Private m_bUseRoundValue As Boolean

  Friend Sub New(ByVal objEngine As CTPPPrizeEngine)
    m_objTPP = objEngine
  End Sub

  ''' <summary>
  ''' Dispose drops only the engine reference. The cached detail and all settings stay as they are.
  ''' </summary>
  Friend Sub Dispose() Implements IDisposable.Dispose
    m_objTPP = Nothing
  End Sub

  Public ReadOnly Property TPPPrizeEngine() As CTPPPrizeEngine
    Get
      Return m_objTPP
    End Get
  End Property

  Friend Sub SetPrizeEngine(ByVal objTPP As CTPPPrizeEngine)
    m_objTPP = objTPP
  End Sub

  ''' <summary>
  ''' Read-only public view of the same field that ID writes. It is 0 until LoadValues or Update
  ''' sets it.
  ''' </summary>
  Public ReadOnly Property PrizeDistributionID() As Integer
    Get
      Return m_nID
    End Get
  End Property

  Friend Property ID() As Integer
    Get
      Return m_nID
    End Get
    Set(ByVal Value As Integer)
      m_nID = Value
    End Set
  End Property

  ''' <summary>
  ''' Reads and writes take effect only for Points. For any other type the getter falls through and
  ''' returns 0, and the setter is ignored, even though the Type setter stores 2 in the field for
  ''' Dollars.
  ''' </summary>
  Public Property DecimalPlaces() As Integer
    Get
      If (m_nType = TPPPrizeTypes.Points) Then
        Return m_nDecimal
      End If
    End Get
    Set(ByVal Value As Integer)
      If (m_nType = TPPPrizeTypes.Points) Then
        m_nDecimal = Value
      End If
    End Set
  End Property

  Public Property AwardFull() As Boolean
    Get
      Return m_bAwardFull
    End Get
    Set(ByVal Value As Boolean)
      m_bAwardFull = Value
    End Set
  End Property

  Public Property Name() As String
    Get
      Return m_szName
    End Get
    Set(ByVal Value As String)
      m_szName = Value
    End Set
  End Property

  Public Property Type() As TPPPrizeTypes
    Get
      Return m_nType
    End Get
    Set(ByVal Value As TPPPrizeTypes)
      ' The new type is stored first, then its side effects are applied. Merchandise zeroes the
      ' cut and round values and clears both flags, and Dollars forces two decimals. Example: a
      ' Dollars distribution with a cut of 50 that is switched to Merchandise keeps a cut of 0
      ' even if it is switched back.
      m_nType = Value
      Select Case Value
        Case TPPPrizeTypes.Merchandise
          m_decCut = CDec(0)
          m_decRound = CDec(0)
          m_bUseCutValue = False
          m_bUseRoundValue = False
        Case TPPPrizeTypes.Dollars
          m_nDecimal = 2
      End Select
    End Set
  End Property

  Public Property CutValue() As Decimal
    Get
      ' For Merchandise the getter falls through and returns 0, and the setter below is ignored.
      ' The same guard applies to CutValueUse, RoundValue and RoundValueUse.
      If m_nType <> TPPPrizeTypes.Merchandise Then
        Return m_decCut
      End If
    End Get
    Set(ByVal Value As Decimal)
      If m_nType <> TPPPrizeTypes.Merchandise Then
        m_decCut = Value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Reads the fields directly, past the type guard, and leaves the formatting to
  ''' CPrizeDistributionDetail.ValueFormatted using the current type and decimal places.
  ''' </summary>
  Public Function CutValueFormatted() As String
    Return CPrizeDistributionDetail.ValueFormatted(m_decCut, m_nType, m_nDecimal)
  End Function

  Public Property CutValueUse() As Boolean
    Get
      If m_nType <> TPPPrizeTypes.Merchandise Then
        Return m_bUseCutValue
      End If
    End Get
    Set(ByVal Value As Boolean)
      If m_nType <> TPPPrizeTypes.Merchandise Then
        m_bUseCutValue = Value
      End If
    End Set
  End Property

  Public Property RoundValue() As Decimal
    Get
      If m_nType <> TPPPrizeTypes.Merchandise Then
        Return m_decRound
      End If
    End Get
    Set(ByVal Value As Decimal)
      If m_nType <> TPPPrizeTypes.Merchandise Then
        m_decRound = Value
      End If
    End Set
  End Property

  Public Function RoundValueFormatted() As String
    Return CPrizeDistributionDetail.ValueFormatted(m_decRound, m_nType, m_nDecimal)
  End Function

  Public Property RoundValueUse() As Boolean
    Get
      If m_nType <> TPPPrizeTypes.Merchandise Then
        Return m_bUseRoundValue
      End If
    End Get
    Set(ByVal Value As Boolean)
      If m_nType <> TPPPrizeTypes.Merchandise Then
        m_bUseRoundValue = Value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Sends the current ID and name to the stored procedure and replaces m_szName with the name it
  ''' returns in the 100-character output parameter. Callers that want a guaranteed-unique name call
  ''' this before saving.
  ''' </summary>
  Public Sub SetUniqueName()
    Try
      Dim cmd As New SqlClient.SqlCommand
      With cmd
        .CommandText = "PrizeDistributionGetUniqueName"
        With .Parameters
          .Add("@nPrizeDistributionID", m_nID)
          .Add("@szName", m_szName)
          .Add("@szNewName", SqlDbType.VarChar, 100)
        End With
        .Parameters.Item("@szNewName").Direction = ParameterDirection.Output
        TPPDatabase.ExecuteStoredProc(cmd)
        m_szName = CType(.Parameters.Item("@szNewName").Value, String)
      End With
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Preconditions, checked in order: the detail is non-empty, and its prize type matches this
  ''' distribution's type. Every failure, including the precondition exceptions raised below, leaves
  ''' this method wrapped in TPPBusinessLayerException by the outer Catch.
  ''' </summary>
  Friend Sub Update(ByRef objDetail As CPrizeDistributionDetail, ByVal bUniqueName As Boolean)
    Try
      If objDetail IsNot Nothing AndAlso objDetail.Count > 0 Then
        If objDetail.GetPrizeType = m_nType Then
          Dim bUnique As Boolean
          ' With bUniqueName the name may be changed silently and no uniqueness check is made.
          ' Without it, a name that is not unique is rejected.
          If bUniqueName Then
            SetUniqueName()
            bUnique = True
          Else
            bUnique = IsUnique()
          End If
          If bUnique Then
            Dim cm As New SqlCommand("PrizeDistributionUpdate")
            With cm
              With .Parameters
                .Add("@nPrizeDistributionID", m_nID)
                .Add("@szName", m_szName)
                .Add("@nType", m_nType)
                .Add("@decValue", m_decCut)
                .Add("@bUseCutValue", m_bUseCutValue)
                .Add("@decRoundValue", m_decRound)
                .Add("@bUseRoundValue", m_bUseRoundValue)
                .Add("@bAwardFull", m_bAwardFull)
                .Add("@nDecimal", m_nDecimal)
                ' The detail rows travel as one text value built by objDetail.UpdateString rather
                ' than as separate rows.
                .Add("@szInformation", SqlDbType.Text)
              End With
              ' InputOutput lets the stored procedure send back the ID under which the record was
              ' saved, and it is read back into m_nID after the call.
              .Parameters("@nPrizeDistributionID").Direction = ParameterDirection.InputOutput
              .Parameters("@szInformation").Value = objDetail.UpdateString
              Try
                TPPDatabase.ExecuteStoredProc(cm)
                ' Get the new ID
                m_nID = CType(.Parameters.Item("@nPrizeDistributionID").Value, Integer)
                ' The detail is linked back to this object and becomes the cached detail, so a
                ' later parameterless Update saves it again.
                objDetail.SetPrizeDistribution(Me)
                m_objDetail = objDetail
              Catch ex As Exception
                Throw New TPPBusinessLayerException(ex)
              End Try
              ' Clean up
              CType(cm, IDisposable).Dispose()
            End With
          Else
            Throw New UniqueIndexException("PrizeDistribution")
          End If
        Else
          Throw New ArgumentOutOfRangeException("Prize Types do not match")
        End If
      Else
        Throw New ArgumentNullException("Details missing")
      End If
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Saves the cached detail. If Detail, DetailObject or an earlier Update never set it, the
  ''' "Details missing" check fails.
  ''' </summary>
  Public Sub Update(Optional ByVal GetUniqueName As Boolean = False)
    Update(m_objDetail, GetUniqueName)
  End Sub

  ''' <summary>
  ''' Unlike the other commands here, this one sets CommandType explicitly. The output flag is
  ''' seeded with False before the call.
  ''' </summary>
  Public Function IsUnique() As Boolean
    Try
      Dim cmd As New SqlCommand("PrizeDistributionIsUnique")
      cmd.CommandType = CommandType.StoredProcedure
      With cmd.Parameters
        .Add("@nPrizeDistributionID", m_nID)
        .Add("@szName", m_szName)
        .Add("@bUnique", False)
      End With
      cmd.Parameters("@bUnique").Direction = ParameterDirection.Output
      TPPDatabase.ExecuteStoredProc(cmd)
      Return CType(cmd.Parameters.Item("@bUnique").Value, Boolean)
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Function

  ''' <summary>
  ''' The raw fields are assigned first and Type last, through the property, so its side effects
  ''' override what was loaded. Example: a Dollars row stored with nDecimal 0 ends with m_nDecimal =
  ''' 2, and a Merchandise row loses any stored cut and round values.
  ''' </summary>
  Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal szName As String, ByVal nType As TPPPrizeTypes, ByVal decCutValue As Decimal, ByVal bUseCutValue As Boolean, ByVal decRoundValue As Decimal, ByVal bUseRoundValue As Boolean, ByVal bAwardFull As Boolean, ByVal nDecimal As Integer)
    m_nID = nID
    m_szName = szName
    m_bAwardFull = bAwardFull
    m_decCut = decCutValue
    m_decRound = decRoundValue
    m_bUseCutValue = bUseCutValue
    m_bUseRoundValue = bUseRoundValue
    m_nDecimal = nDecimal
    Type = nType
  End Sub

  ''' <summary>
  ''' The first access creates the detail. Every later access calls Load on the cached instance
  ''' before returning it. DetailObject below skips that reload.
  ''' </summary>
  Public ReadOnly Property Detail() As CPrizeDistributionDetail
    Get
      If m_objDetail Is Nothing Then
        m_objDetail = New CPrizeDistributionDetail(Me)
      Else
        m_objDetail.Load()
      End If
      Return m_objDetail
    End Get
  End Property

  Friend ReadOnly Property DetailObject() As CPrizeDistributionDetail
    Get
      If m_objDetail Is Nothing Then
        m_objDetail = New CPrizeDistributionDetail(Me)
      End If
      Return m_objDetail
    End Get
  End Property

  ''' <summary>
  ''' Assigns overall prizes into the caller's table using its Rank, FlightID, Prize and
  ''' PrizeDisplay columns, then merges in per-round prizes when they apply.
  ''' </summary>
  Public Sub AssignPrizes(ByRef dtResult As DataTable, ByVal dsScoring As DataSet, ByVal bTeams As Boolean, ByVal bGross As Boolean, Optional ByVal bTrimToSize As Boolean = True, Optional ByVal nFlightID As Integer = 0)
    Dim cBuild As New CPrizeDistributionCalculation(m_objTPP, False)
    cBuild.AssignPrizes(dtResult, Me, bTrimToSize, nFlightID, _
                           "Rank", "FlightID", "Prize", "PrizeDisplay", False)
    GetDistributionPerRoundFlight(dtResult, dsScoring, bTeams, bGross, nFlightID)
  End Sub

  Private Sub GetDistributionPerRoundFlight(ByRef dtResult As DataTable, ByVal dsScoring As DataSet, ByVal bTeams As Boolean, ByVal bGross As Boolean, Optional ByVal nFlightID As Integer = 0)
    ' Per-round prizes apply only to non-Merchandise types with RoundValueUse set. Otherwise
    ' dtResult is left unchanged.
    If Me.m_nType <> TPPPrizeTypes.Merchandise AndAlso Me.m_bUseRoundValue Then
      Dim dtFlight As DataTable
      Dim dtScoring As DataTable
      Dim cBuild As New CPrizeDistributionCalculation(m_objTPP, False)
      ' The round variant of the scoring table (last argument True) feeds a separate flight table.
      ' Round prizes are assigned there and then merged into dtResult using this distribution's
      ' type and decimals.
      dtScoring = dsScoring.Tables(GetScoringTableName(bGross, bTeams, True))
      dtFlight = cBuild.BuildDataTable(bTeams, GetTableName(bGross, bTeams), dtScoring, nFlightID, _
                                       True)
      cBuild.AssignRoundPrizes(dtFlight, Me, dsScoring, bTeams, bGross, nFlightID)
      cBuild.MergeOverallAndRoundPrizes(m_nType, m_nDecimal, dtResult, dtFlight, nFlightID)
    End If
  End Sub

  ''' <summary>
  ''' The caller passes in objBuild so that one calculation object, with its progress percentages,
  ''' spans every flight. The table is built from the non-round scoring table, given trimmed overall
  ''' prizes and rank display text, and, when the scoring covers multiple rounds, merged with round
  ''' prizes.
  ''' </summary>
  Friend Function GetDistributionPerFlight(ByVal nFlightID As Integer, ByVal objBuild As CPrizeDistributionCalculation, ByVal bTeams As Boolean, ByVal bGross As Boolean, ByVal dsScoring As DataSet, ByVal bMultiple As Boolean) As DataTable
    Dim dtResult As DataTable
    Dim szTableName As String = GetTableName(bGross, bTeams)
    Dim szScoringTableName As String = GetScoringTableName(bGross, bTeams, False)
    Dim dtScoring As DataTable = dsScoring.Tables(szScoringTableName)
    dtResult = objBuild.BuildDataTable(bTeams, szTableName, dtScoring, nFlightID, False)
    objBuild.AssignPrizes(dtResult, Me, True, nFlightID, _
                           "Rank", "FlightID", "Prize", "PrizeDisplay", False)
    CPrizeDistributionCalculation.RankDisplay(dtResult, nFlightID)
    If bMultiple Then
      GetDistributionPerRoundFlight(dtResult, dsScoring, bTeams, bGross, nFlightID)
    End If
    Return dtResult
  End Function

  ''' <summary>
  ''' A missing or empty flight list returns Nothing. A flight group that is not Players is treated
  ''' as teams.
  ''' </summary>
  Public Function GetDistribution(ByVal objFlightList As CFlightList, ByVal bGross As Boolean, ByVal dsScoring As DataSet) As DataTable
    If Not objFlightList Is Nothing AndAlso objFlightList.Count > 0 Then
      Dim bTeams As Boolean = objFlightList.FlightGroup.Players = False
      Dim objBuild As New CPrizeDistributionCalculation(m_objTPP, True)
      Dim bMultiple As Boolean = objBuild.MultipleRound(dsScoring)
      Dim dtResult As DataTable = Nothing
      Dim dt As DataTable
      ' Progress is split evenly across flights. Example: 4 flights give a PercentageSize of 25,
      ' and StartPercentage moves 0, 25, 50, 75 as each flight finishes.
      objBuild.PercentageSize = 100 / objFlightList.Count
      For Each flt As CFlightListItem In objFlightList
        dt = GetDistributionPerFlight(flt.FlightID, objBuild, bTeams, bGross, dsScoring, bMultiple)
        ' The first flight's table becomes the result, and each later flight's rows are combined
        ' into it.
        If dtResult Is Nothing Then
          dtResult = dt
        Else
          objBuild.CombineDataTable(dtResult, dt)
        End If
        objBuild.StartPercentage += objBuild.PercentageSize
      Next
      objBuild.SendProgressMessage()
      Return dtResult
    End If
  End Function

  ''' <summary>
  ''' Wraps the group's flights in a CFlightList and reuses the list overload. A Nothing group
  ''' returns Nothing.
  ''' </summary>
  Public Function GetDistribution(ByVal objFlightGroup As CFlightGroup, ByVal bGross As Boolean, ByVal dsScoring As DataSet) As DataTable
    If Not objFlightGroup Is Nothing Then
      Dim objFlights As CFlights = objFlightGroup.Flights
      Dim objFlightList As New CFlightList(objFlightGroup)
      Dim nCount As Integer
      For Each flt As CFlight In objFlights
        objFlightList.Add(flt)
        nCount += 1
      Next
      Return GetDistribution(objFlightList, bGross, dsScoring)
    End If
  End Function

  ''' <summary>
  ''' Without flights, a single pass runs with flight ID 0.
  ''' </summary>
  Public Function GetDistribution(ByVal bTeams As Boolean, ByVal bGross As Boolean, ByVal dsScoring As DataSet) As DataTable
    Dim objBuild As New CPrizeDistributionCalculation(m_objTPP, True)
    Dim bMultiple As Boolean = objBuild.MultipleRound(dsScoring)
    Dim dtResult As DataTable = GetDistributionPerFlight(0, objBuild, bTeams, bGross, dsScoring, bMultiple)
    objBuild.SendProgressMessage()
    Return dtResult
  End Function

End Class

''' <summary>
''' Collection of gift certificates keyed by ID. It supplies the query, the key field and the
''' row-to-object mapping that the base collection uses.
''' </summary>
Public Class CGiftCertificates
  Inherits GARMEREXDataCollection

  Private m_objTPP As CTPPPrizeEngine

  Public ReadOnly Property TPPPrizeEngine() As CTPPPrizeEngine
    Get
      Return m_objTPP
    End Get
  End Property

  Friend Sub SetPrizeEngine(ByVal objTPP As CTPPPrizeEngine)
    m_objTPP = objTPP
  End Sub

  Friend Sub New(ByVal objEngine As CTPPPrizeEngine)
    m_objTPP = objEngine
    ' The engine is assigned before Load, because LoadDataTable returns Nothing while
    ' TPPPrizeEngine is Nothing.
    Load()
  End Sub

  Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
    Get
      Return Me
    End Get
  End Property

  ''' <summary>
  ''' The base collection's reload decision is handed to the module-level check by table name and
  ''' last-load time.
  ''' </summary>
  Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoaded As Date) As Boolean
    Return modTPP2004Merchandise.IsUpdateRequired(szTableName, dtLastLoaded)
  End Function

  Protected Overrides ReadOnly Property KeyFieldName() As String
    Get
      Return "GiftCertificateID"
    End Get
  End Property

  ''' <summary>
  ''' Fills the object passed in, or a new one when none is given. Null numeric, date and boolean
  ''' columns become 0, the same default date Add uses, or False. String columns go through
  ''' ToString, so DBNull becomes an empty string.
  ''' </summary>
  Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
    Dim obj As CGiftCertificate
    If objObject Is Nothing Then
      obj = New CGiftCertificate(m_objTPP)
    Else
      obj = CType(objObject, CGiftCertificate)
    End If
    With obj
      .LoadValues(Convert.ToInt32(dr.Item("GiftCertificateID")), _
                  Convert.ToInt32(ADO.SQLServer.NullToValue(dr.Item("Number"), 0)), _
                  Convert.ToInt32(ADO.SQLServer.NullToValue(dr.Item("Score"), 0)), _
                  Convert.ToDecimal(ADO.SQLServer.NullToValue(dr.Item("DecimalValue"), 0)), _
                  Convert.ToDateTime(ADO.SQLServer.NullToValue(dr.Item("IssuedDate"), #12/31/1899#)), _
                  Convert.ToDateTime(ADO.SQLServer.NullToValue(dr.Item("ExpiredDate"), #12/31/1899#)), _
                  Convert.ToBoolean(ADO.SQLServer.NullToValue(dr.Item("Redeemed"), False)), _
                  dr.Item("LastName").ToString, _
                  dr.Item("FirstName").ToString, _
                  dr.Item("MiddleName").ToString, _
                  dr.Item("Prefix").ToString, _
                  dr.Item("Suffix").ToString, _
                  dr.Item("ScoreDisplay").ToString, _
                  dr.Item("StringValue").ToString, _
                  dr.Item("Tournament").ToString, _
                  dr.Item("Team").ToString, _
                  dr.Item("Flight").ToString, _
                  dr.Item("Club").ToString, _
                  dr.Item("PlayerClub").ToString, _
                  dr.Item("PlayerCity").ToString, _
                  dr.Item("PlayerState").ToString, _
                  dr.Item("Association").ToString, _
                  dr.Item("Reason").ToString)
    End With
    Return obj
  End Function

  Protected Overrides Function LoadDataTable() As System.Data.DataTable
    If Not TPPPrizeEngine Is Nothing Then
      Dim sb As New Text.StringBuilder
      With sb
        .Append("SELECT * ")
        ' Ordered by Number then GiftCertificateID, the same order CGiftCertificatesSort applies.
        .Append("  FROM GiftCertificateList()")
        .Append(" ORDER BY [Number], GiftCertificateID")
      End With
      Return TPPDatabase.PopulateDataTable(sb.ToString)
    End If
  End Function

  Protected Overrides ReadOnly Property TableName() As String
    Get
      Return "GiftCertificate"
    End Get
  End Property

  ''' <summary>
  ''' The certificate is built with ID 0 and saved with Update before it is added. The key is read
  ''' after Update, so the entry uses whatever ID Update leaves on the object.
  ''' </summary>
  Public Function Add(Optional ByVal nNumber As Integer = 0, _
                      Optional ByVal nScore As Integer = 0, _
                      Optional ByVal decValue As Decimal = CDec(0), _
                      Optional ByVal dtIssued As Date = #12/31/1899#, _
                      Optional ByVal dtExpired As Date = #12/31/1899#, _
                      Optional ByVal bRedeemed As Boolean = False, _
                      Optional ByVal szLastName As String = Nothing, _
                      Optional ByVal szFirstName As String = Nothing, _
                      Optional ByVal szMiddleName As String = Nothing, _
                      Optional ByVal szPrefix As String = Nothing, _
                      Optional ByVal szSuffix As String = Nothing, _
                      Optional ByVal szScore As String = Nothing, _
                      Optional ByVal szValue As String = Nothing, _
                      Optional ByVal szTournament As String = Nothing, _
                      Optional ByVal szTeam As String = Nothing, _
                      Optional ByVal szFlight As String = Nothing, _
                      Optional ByVal szClub As String = Nothing, _
                      Optional ByVal szPlayerClub As String = Nothing, _
                      Optional ByVal szPlayerCity As String = Nothing, _
                      Optional ByVal szPlayerState As String = Nothing, _
                      Optional ByVal szAssociation As String = Nothing, _
                      Optional ByVal szReason As String = Nothing) As CGiftCertificate
    Try
      Dim obj As New CGiftCertificate(m_objTPP)
      obj.LoadValues(0, nNumber, nScore, decValue, _
                  dtIssued, dtExpired, bRedeemed, szLastName, _
                  szFirstName, szMiddleName, szPrefix, _
                  szSuffix, szScore, szValue, szTournament, _
                  szTeam, szFlight, szClub, szPlayerClub, _
                  szPlayerCity, szPlayerState, szAssociation, szReason)
      obj.Update()
      MyBase.Add(obj, obj.ID)
      Return obj
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Function

  ''' <summary>
  ''' Adds an existing certificate without saving it, after pointing it at this collection's engine.
  ''' </summary>
  Protected Friend Function Add(ByVal objGC As CGiftCertificate) As CGiftCertificate
    objGC.SetPrizeEngine(m_objTPP)
    MyBase.Add(objGC, objGC.ID)
    Return objGC
  End Function

  ''' <summary>
  ''' Copies the row into a new certificate, clears its ID before saving, and keys the entry by the
  ''' ID it has after Update.
  ''' </summary>
  Friend Function Add(ByVal dr As System.Data.DataRow) As CGiftCertificate
    Dim obj As CGiftCertificate = CType(LoadDataObject(Nothing, dr), CGiftCertificate)
    obj.ID = 0
    obj.Update()
    MyBase.Add(obj, obj.ID)
    Return obj
  End Function

  Default Public ReadOnly Property Item(ByVal Index As Integer) As CGiftCertificate
    Get
      Return CType(MyBase.Item(Index), CGiftCertificate)
    End Get
  End Property

  Default Public ReadOnly Property Item(ByVal Key As String) As CGiftCertificate
    Get
      Return CType(MyBase.Item(Key), CGiftCertificate)
    End Get
  End Property

  Public Function IndexOf(ByVal GiftCertificateID As Integer) As Integer
    Return MyBase.IndexOf(GiftCertificateID)
  End Function

  Public Function Find(ByVal nID As Integer) As CGiftCertificate
    Return CType(MyBase.Find(nID), CGiftCertificate)
  End Function

  ''' <summary>
  ''' The ID is captured before Dispose, then the database row is deleted by that ID. A Nothing item
  ''' is ignored.
  ''' </summary>
  Protected Overrides Sub RemoveItem(ByVal obj As Object)
    If Not obj Is Nothing Then
      Dim nID As Integer
      With CType(obj, CGiftCertificate)
        nID = .ID
        .Dispose()
      End With
      Dim cmd As New SqlClient.SqlCommand("GiftCertificateDelete")
      With cmd
        .Parameters.Add("@nGiftCertificateID", nID)
        TPPDatabase.ExecuteStoredProc(cmd)
      End With
      CType(cmd, IDisposable).Dispose()
      cmd = Nothing
    End If
  End Sub

  Public Overloads Sub Remove(ByVal nID As Integer)
    ' The base Remove is called with the ID's string form, the same form the string Item overload
    ' takes.
    MyBase.Remove(nID.ToString)
  End Sub

End Class

Public Class CGiftCertificatesSort
  Implements IComparer

  ''' <summary>
  ''' Orders by Number, with ID breaking ties. Example: Number 5 with ID 9 against Number 5 with ID
  ''' 3 compares the IDs and returns a positive value, so ID 3 sorts first. Arguments that are not
  ''' CGiftCertificate make the casts throw.
  ''' </summary>
  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
    Dim gcx As CGiftCertificate = CType(x, CGiftCertificate)
    Dim gcy As CGiftCertificate = CType(y, CGiftCertificate)
    Compare = gcx.Number.CompareTo(gcy.Number)
    If Compare = 0 Then
      Compare = gcx.ID.CompareTo(gcy.ID)
    End If
  End Function

End Class
