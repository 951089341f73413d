' Loads, caches and saves the start waves of one pairing, along with each wave's groups, group
' members and shotgun holes. CPairingWaves loads the pairing's waves plus all of its group and
' member rows in one pass, then builds a CPairingWave for each wave row and hands it the shared
' group tables. Waves are keyed by their wave number as a string. Adding a wave saves it at once
' through CPairingWave.Update, and removing one runs the delete stored procedure.
' CPairingTieBreakRanges supplies the pairing-specific table and procedure names that its base
' class needs.
Option Strict On
Option Explicit On

Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure
Imports System.Data.SqlClient

Public Class CPairingWaves
	Inherits GARMEREXDataCollection

   ''' <summary>
   ''' Owning pairing, set before Load so that the queries can use its ID; if it is Nothing, loading
   ''' yields no rows.
   ''' </summary>
   Private m_objPairing As CPairing
   ''' <summary>
   ''' Group and member rows for every wave of the pairing, filled by LoadDataTable and read by
   ''' LoadDataObject for each wave row.
   ''' </summary>
   Private m_dtGroups As DataTable
   Private m_dtMembers As DataTable

   Friend Sub SetPairing(obj As CPairing)
		m_objPairing = obj
	End Sub

	Public Function Pairing() As CPairing
		Pairing = m_objPairing
	End Function

   ''' <summary>
   ''' Passes the group and member tables along with the wave table, so a change to any of the three
   ''' counts when modTPPEngine decides whether a reload is needed.
   ''' </summary>
   Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
     Return modTPPEngine.IsUpdateRequired(New String() {szTableName, "PairingGroup", "PairingGroupMembers"}, dtLastLoad)
   End Function
   ''' <summary>
   ''' Runs three queries per load, for waves, groups and members. The last two fill m_dtGroups and
   ''' m_dtMembers as a side effect, so this must run before LoadDataObject if waves are to get
   ''' their groups. With no pairing it returns Nothing and leaves both tables as they were.
   ''' </summary>
   Protected Overrides Function LoadDataTable() As DataTable

     Dim sqlSelect As String
     Dim dt As DataTable

     Try

       If Not m_objPairing Is Nothing Then

       sqlSelect = "SELECT *" & _
                   "   FROM dbo.PairingWaveList(" & CStr(m_objPairing.ID) & ")" & _
                   " ORDER BY [WaveNumber]"
       dt = TPPDatabase.PopulateDataTable(sqlSelect)

       ' Picks every group on any wave of this pairing by joining through PairingWave, ordered by
       ' group number.
       sqlSelect = "SELECT PGL.*" & _
                   "   FROM dbo.PairingGroupList(0) PGL " & _
                   "INNER JOIN PairingWave PW " & _
                   "    ON PGL.PairingWaveID = PW.PairingWaveID " & _
                   " WHERE PW.PairingID = " & CStr(m_objPairing.ID) & " ORDER BY PGL.[GroupNumber]"
         m_dtGroups = TPPDatabase.PopulateDataTable(sqlSelect)

         ' Members are reached through group, then wave, then pairing, and are ordered by
         ' position.
         sqlSelect = "SELECT ML.*" & _
                     "   FROM dbo.PairingGroupMembersList(0,0) ML " & _
                     "INNER JOIN PairingGroup PG " & _
                     "   ON ML.PairingGroupID = PG.PairingGroupID " & _
                     "INNER JOIN PairingWave PW " & _
                     "    ON PG.PairingWaveID = PW.PairingWaveID " & _
                     " WHERE PW.PairingID = " & CStr(m_objPairing.ID) & " ORDER BY ML.[Position]"
         m_dtMembers = TPPDatabase.PopulateDataTable(sqlSelect)

         LoadDataTable = dt

     Else
       LoadDataTable = Nothing
     End If

   Catch objException As Exception
     Throw New TPPBusinessLayerException(objException)
   End Try

 End Function

   ''' <summary>
   ''' Reuses the object passed in, or creates a wave bound to this pairing, then fills it from the
   ''' row. Null columns fall back to defaults: 0 for the counts and intervals, Tee1, Alternate and
   ''' not reversed.
   ''' </summary>
   Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object

     Dim objPairingWave As CPairingWave
     Dim dtFirst As Date
     Dim dtStartTime36 As Date

     Try

       objPairingWave = CType(objObject, CPairingWave)
       If objPairingWave Is Nothing Then objPairingWave = New CPairingWave(m_objPairing)

       ' A null hour or minute gives New Date(), which is midnight; Update would later save that
       ' as hour 0, minute 0. For example, Hour36 = 14 and Minute36 = 30 give TimeSerial's 2:30
       ' PM.
       If dr("Hour36") Is DBNull.Value OrElse dr("Minute36") Is DBNull.Value Then
         dtStartTime36 = New Date()
       Else
         dtStartTime36 = TimeSerial(Convert.ToInt32(dr("Hour36")), Convert.ToInt32(dr("Minute36")), 0)
       End If

       If dr("Hour") Is DBNull.Value OrElse dr("Minute") Is DBNull.Value Then
         dtFirst = New Date()
       Else
         dtFirst = TimeSerial(Convert.ToInt32(dr("Hour")), Convert.ToInt32(dr("Minute")), 0)
       End If

       objPairingWave.LoadValues(CInt(dr("PairingWaveID")), _
                                 CInt(dr("WaveNumber")), _
                                 CInt(ADO.SQLServer.NullToValue(dr("Interval1"), 0)), _
                                 CInt(ADO.SQLServer.NullToValue(dr("Interval2"), 0)), _
                                 CInt(ADO.SQLServer.NullToValue(dr("StartersTime"), 0)), _
                                 CInt(ADO.SQLServer.NullToValue(dr("Groups"), 0)), _
                                 CType(ADO.SQLServer.NullToValue(dr("StartTee"), TPPPairingWaveTee.Tee1), TPPPairingWaveTee), _
                                 dtFirst, _
                                 dtStartTime36, _
                                 CType(ADO.SQLServer.NullToValue(dr("PairingMethod"), TPPPairingWaveMethod.Alternate), TPPPairingWaveMethod), _
                                 CBool(ADO.SQLServer.NullToValue(dr("Reverse"), False)))

     ' Hands over the whole pairing's group and member tables, not rows filtered to this wave.
     If Not m_dtGroups Is Nothing Then objPairingWave.LoadGroups(m_dtGroups, m_dtMembers)

       Return objPairingWave

     Catch objException As Exception
       Throw New TPPBusinessLayerException(objException)
     End Try

   End Function
   Protected Overrides ReadOnly Property TableName() As String
     Get
       Return "PairingWave"
     End Get
   End Property
   Protected Overrides ReadOnly Property KeyFieldName() As String
     Get
       ' The collection key is the wave number, not the database ID; Add and Find both rely on
       ' this.
       Return "WaveNumber"
     End Get
   End Property

   Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
     Get
       Return CType(Me, GARMEREXDataCollection)
     End Get
   End Property
   ''' <summary>
   ''' Creates a wave and saves it at once: LoadValues with ID 0 marks it as new, and Update stores
   ''' the ID returned by the database. Only then is it added under its wave number. A wave number
   ''' already in the collection raises UniqueIndexException, which reaches the caller wrapped in
   ''' TPPBusinessLayerException by the Catch below.
   ''' </summary>
   Public Overloads Function Add(ByVal Wave As Integer, _
                       ByVal Interval1 As Integer, _
                       ByVal Interval2 As Integer, _
                       ByVal StartersTime As Integer, _
                       ByVal GroupCount As Integer, _
                       ByVal StartTee As TPPPairingWaveTee, _
                       ByVal StartTime As Date, _
                       Optional ByVal Method As TPPPairingWaveMethod = TPPPairingWaveMethod.Alternate, _
                       Optional ByVal Reverse As Boolean = False, Optional ByVal StartTime36 As Date = #12:00:00 AM#) As CPairingWave

     Dim objPairingWave As CPairingWave

     Try

       objPairingWave = Find(Wave, TPPPairingWaveFind.Wave)

       If objPairingWave Is Nothing Then

         objPairingWave = New CPairingWave(m_objPairing)

         objPairingWave.LoadValues(0, Wave, Interval1, Interval2, StartersTime, GroupCount, StartTee, StartTime, StartTime36, Method, Reverse)
         objPairingWave.Update()

         MyBase.Add(objPairingWave, Wave)
         Add = objPairingWave

       Else
         objPairingWave = Nothing
         Throw New UniqueIndexException(TableName)
       End If

     Catch objException As Exception
       Throw New TPPBusinessLayerException(objException)
     End Try

   End Function
   ''' <summary>
   ''' Attaches an existing wave object without any database write, re-pointing it at this
   ''' collection's pairing and keying it by its current Wave.
   ''' </summary>
   Protected Friend Overloads Function Add(ByVal objPairingWave As CPairingWave) As CPairingWave

     objPairingWave.SetPairing(m_objPairing)
     MyBase.Add(objPairingWave, objPairingWave.Wave)
     Add = objPairingWave

   End Function
   Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As CPairingWave
     Get
       Item = CType(MyBase.Item(Index), CPairingWave)
     End Get
   End Property
   ''' <summary>
   ''' Key is the wave number as text, for example "2" for wave 2.
   ''' </summary>
   Default Public Shadows ReadOnly Property Item(ByVal Key As String) As CPairingWave
     Get
       Item = CType(MyBase.Item(Key), CPairingWave)
     End Get
   End Property
   Public Shadows Function IndexOf(ByVal Wave As Integer) As Integer
     IndexOf = MyBase.IndexOf(Wave)
   End Function
   ''' <summary>
   ''' Wave looks the key up by wave number; ID scans for a matching PairingWaveID. Any other method
   ''' value returns Nothing, the same as not found.
   ''' </summary>
   Public Function Find(ByVal nID As Integer, ByVal nMethod As TPPPairingWaveFind) As CPairingWave

     Select Case nMethod
     Case TPPPairingWaveFind.Wave
       Find = CType(MyBase.Find(nID.ToString), CPairingWave)
     Case TPPPairingWaveFind.ID
       Find = CType(MyBase.FindByProperty(nID, "PairingWaveID", CallType.Get), CPairingWave)
     End Select

   End Function
   ''' <summary>
   ''' Accepts either a wave number or a database ID, but always removes by wave-number key, because
   ''' the collection is keyed that way.
   ''' </summary>
   Public Overloads Sub Remove(ByVal nID As Integer, ByVal nMethod As TPPPairingWaveFind)

     Dim objPairingWave As CPairingWave

 		objPairingWave = Find(nID, nMethod)

 		If Not objPairingWave Is Nothing Then
       nID = objPairingWave.Wave
       objPairingWave = Nothing

       MyBase.Remove(CStr(nID))

     End If

   End Sub
   ''' <summary>
   ''' The ID is read before Dispose and then used to delete the wave row through PairingWaveDelete.
   ''' CommandTimeout 0 lets the command wait with no time limit.
   ''' </summary>
   Protected Overrides Sub RemoveItem(obj As Object)

     Dim objPairingWave As CPairingWave
 		Dim PairingWaveID As Integer
		Dim sqlCommand As SqlCommand

		If Not obj Is Nothing Then
 			objPairingWave = CType(obj, CPairingWave)
			PairingWaveID = objPairingWave.ID
 			objPairingWave.Dispose()
			objPairingWave = Nothing
			
			sqlCommand = New SqlCommand("PairingWaveDelete")

			With sqlCommand
				.Parameters.Add("@nPairingWaveID", PairingWaveID)
				.CommandTimeout = 0

				TPPDatabase.ExecuteStoredProc(sqlCommand)

			End With
			
			sqlCommand.Dispose()
			sqlCommand = Nothing
		End If
		
   End Sub
   Friend Sub New(objPairing As CPairing)
     MyBase.New()
     m_objPairing = objPairing
     Call Load()
   End Sub


	Public Overloads Sub Dispose()

		m_objPairing = Nothing
		MyBase.Dispose()

	End Sub

 End Class

Public Class CPairingWave

	Private m_nID As Integer
 Private m_nWave As Integer
 Private m_nInterval1 As Integer
 Private m_nInterval2 As Integer
 Private m_nStartersTime As Integer
 Private m_nGroupCount As Integer
 Private m_nStartTee As TPPPairingWaveTee
 Private m_dtStartTime As Date
 Private m_dtStartTime36 As Date
 Private m_nMethod As TPPPairingWaveMethod
 Private m_bReverse As Boolean
 		
 ''' <summary>
 ''' Shotgun holes and groups are created on first request, and Dispose releases them.
 ''' </summary>
 Private m_objShotgun As CPairingWaveShotgunHoles
 Private m_objPairing As CPairing
 Private m_objPairingGroups As CPairingGroups
 

	Friend Sub SetPairing(obj As CPairing)
		m_objPairing = obj
	End Sub

	Public Function Pairing() As CPairing
		Pairing = m_objPairing
	End Function

	Friend Property ID() As Integer
		Get
			ID = m_nID
		End Get
		Set(value As Integer)
			m_nID = value
		End Set
	End Property
   ''' <summary>
   ''' Read-only public view of the same value that ID exposes to the assembly.
   ''' </summary>
   ReadOnly Property PairingWaveID() As Integer
     Get
       PairingWaveID = m_nID
     End Get
   End Property
   
   Public Property Wave() As Integer
		Get
			Wave = m_nWave
		End Get
		Set(value As Integer)
			m_nWave = value
		End Set
	End Property
   Public Property Interval1() As Integer
		Get
			Interval1 = m_nInterval1
		End Get
		Set(value As Integer)
			m_nInterval1 = value
		End Set
	End Property
   Public Property Interval2() As Integer
		Get
			Interval2 = m_nInterval2
		End Get
		Set(value As Integer)
			m_nInterval2 = value
		End Set
	End Property
   Public Property StartersTime() As Integer
       Get
         StartersTime = m_nStartersTime
       End Get
       Set(value As Integer)
         m_nStartersTime = value
       End Set
   End Property
   Public Property GroupCount() As Integer
		Get
			GroupCount = m_nGroupCount
		End Get
		Set(value As Integer)
			m_nGroupCount = value
		End Set
   End Property
   Public Property StartTee() As TPPPairingWaveTee
     Get
       StartTee = m_nStartTee
     End Get
     Set(value As TPPPairingWaveTee)
       m_nStartTee = value
     End Set
   End Property
   Public Property StartTime() As Date
       Get
           StartTime = m_dtStartTime
       End Get
       Set(value As Date)
           m_dtStartTime = value
       End Set
   End Property
   Public Property StartTime36() As Date
     Get
       StartTime36 = m_dtStartTime36
     End Get
     Set(value As Date)
       m_dtStartTime36 = value
     End Set
   End Property
   Public Property Method() As TPPPairingWaveMethod
		Get
			Method = m_nMethod
		End Get
		Set(value As TPPPairingWaveMethod)
			m_nMethod = value
		End Set
   End Property
   Public Property Reverse() As Boolean
     Get
       Reverse = m_bReverse
     End Get
     Set(value As Boolean)
       m_bReverse = value
     End Set
   End Property

   Friend Sub New(objPairing As CPairing)
     MyBase.New()
     m_objPairing = objPairing
   End Sub

	Public Sub Dispose()

		m_objPairing = Nothing

		If Not m_objPairingGroups Is Nothing Then m_objPairingGroups.Dispose()
		m_objPairingGroups = Nothing

		If Not m_objShotgun Is Nothing Then m_objShotgun.Dispose()
		m_objShotgun = Nothing

	End Sub

	''' <summary>
	''' Orders waves by wave number alone; for example, wave 2 compared with wave 3 gives -1, and
	''' two waves with the same number give 0.
	''' </summary>
	Friend Function Compare(objOther As CPairingWave) As Integer
		Dim n As Integer = objOther.Wave
		If (m_nWave < n) Then
			Return -1
		ElseIf (m_nWave > n) Then
			Return 1
		Else
			Return 0
		End If
	End Function
   ''' <summary>
   ''' Saves the wave only after IsUnique confirms that no other wave of the same pairing uses this
   ''' wave number; otherwise it raises UniqueIndexException. m_objPairing must be set, since both
   ''' calls read its ID.
   ''' </summary>
   Public Sub Update()

     Dim sqlCommand As SqlCommand

     Try

       If IsUnique() Then

         sqlCommand = New SqlCommand("PairingWaveUpdate")

         With sqlCommand

           With .Parameters
             .Add("@nPairingWaveID", m_nID)
             .Add("@nWaveNumber", m_nWave)
             .Add("@nPairingID", m_objPairing.ID)
             .Add("@nStartTee", m_nStartTee)
             ' Only hour and minute are sent, so the date part and the seconds of the start times
             ' are dropped; a start time of 9:45 sends @nHour 9 and @nMinute 45.
             .Add("@nHour", CShort(DatePart(DateInterval.Hour, m_dtStartTime)))
             .Add("@nMinute", CShort(DatePart(DateInterval.Minute, m_dtStartTime)))
             .Add("@nHour36", CShort(DatePart(DateInterval.Hour, m_dtStartTime36)))
             .Add("@nMinute36", CShort(DatePart(DateInterval.Minute, m_dtStartTime36)))
             .Add("@nPairingMethod", m_nMethod)
             .Add("@nInterval1", m_nInterval1)
             .Add("@nInterval2", m_nInterval2)
             .Add("@nStartersTime", m_nStartersTime)
             .Add("@bReverse", m_bReverse)
             .Add("@nGroups", m_nGroupCount)
           End With


           .Parameters("@nPairingWaveID").Direction = ParameterDirection.InputOutput

           Try
               TPPDatabase.ExecuteStoredProc(sqlCommand)
               m_nID = CInt(.Parameters("@nPairingWaveID").Value)
           Catch objException As Exception
               Throw New TPPBusinessLayerException(objException)
           End Try

           .Dispose()

         End With

         sqlCommand = Nothing

       Else
         Throw New UniqueIndexException("PairingWave")
       End If

     Catch objException As Exception
       Throw New TPPBusinessLayerException(objException)
     End Try

   End Sub
   ''' <summary>
   ''' Asks the database whether this wave number is free within the pairing. The wave's own ID is
   ''' passed so that its own row can be told apart from the others.
   ''' </summary>
   Public Function IsUnique() As Boolean

     Dim bUnique As Boolean
     Dim sqlCommand As SqlCommand

     Try

       sqlCommand = New SqlCommand("PairingWaveIsUnique")

       With sqlCommand
         .CommandType = CommandType.StoredProcedure

         With .Parameters
           .Add("@nPairingWaveID", m_nID)
           .Add("@nPairingID", m_objPairing.ID)
           .Add("@nWaveNumber", m_nWave)
           .Add("@bUnique", SqlDbType.Bit)
         End With

         .Parameters("@bUnique").Direction = ParameterDirection.Output

         TPPDatabase.ExecuteStoredProc(sqlCommand)
         bUnique = CBool(.Parameters("@bUnique").Value)
         IsUnique = bUnique
       End With

     Catch objException As Exception
       Throw New TPPBusinessLayerException(objException)
     Finally
       If Not sqlCommand Is Nothing Then sqlCommand.Dispose()
     End Try

   End Function
   ''' <summary>
   ''' Sets every field at once with no validation and no database access; used both when loading
   ''' rows and when building new waves.
   ''' </summary>
   Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal nWave As Integer, ByVal nInterval1 As Integer, ByVal nInterval2 As Integer, _
                                         ByVal nStartersTime As Integer, ByVal nGroupCount As Integer, ByVal nStartTee As TPPPairingWaveTee, _
                                         ByVal dtStartTime As Date, ByVal dtStartTime36 As Date, ByVal nMethod As TPPPairingWaveMethod, ByVal bReverse As Boolean)

     m_nID = nID
     m_nWave = nWave
     m_nInterval1 = nInterval1
     m_nInterval2 = nInterval2
     m_nStartersTime = nStartersTime
     m_nGroupCount = nGroupCount
     m_dtStartTime = dtStartTime
     m_dtStartTime36 = dtStartTime36
     m_nMethod = nMethod
     m_bReverse = bReverse
     m_nStartTee = nStartTee

   End Sub

   ''' <summary>
   ''' Builds the group collection from tables that are already loaded, or refreshes the existing
   ''' one from them, so no new query is needed here.
   ''' </summary>
   Friend Sub LoadGroups(dtGroups As DataTable, dtMembers As DataTable)

     If m_objPairingGroups Is Nothing Then
       m_objPairingGroups = New CPairingGroups(Me, dtGroups, dtMembers)
     Else
       m_objPairingGroups.Load(dtGroups, dtMembers)

     End If

   End Sub


   ''' <summary>
   ''' Forces a fresh group collection: it is built on the first call and reloaded through Load on
   ''' later calls.
   ''' </summary>
   Public Function GroupsLoad() As CPairingGroups
     If m_objPairingGroups Is Nothing Then

       m_objPairingGroups = New CPairingGroups(Me)

     Else
       m_objPairingGroups.Load()
     End If

     GroupsLoad = m_objPairingGroups

   End Function
   ''' <summary>
   ''' Returns the cached groups without reloading; only the first call goes through GroupsLoad.
   ''' </summary>
   Public Function Groups() As CPairingGroups
     If m_objPairingGroups Is Nothing Then
       Groups = GroupsLoad()
     Else
       Groups = m_objPairingGroups
     End If
   End Function


   ''' <summary>
   ''' Unlike Groups, this reloads the shotgun holes on every call after the first.
   ''' </summary>
   Public Function ShotgunHoles() As CPairingWaveShotgunHoles

     If m_objShotgun Is Nothing Then
       m_objShotgun = New CPairingWaveShotgunHoles(Me)
     Else
       m_objShotgun.Load()
     End If

     ShotgunHoles = m_objShotgun

   End Function

 End Class

Public Class CPairingTieBreakRanges
	Inherits CTieBreakRanges

	Private m_objPairing As CPairing

	Protected Overrides ReadOnly Property TableName() As String
		Get
			Return "PairingTieBreakRanges"
		End Get
	End Property

	Protected Overrides ReadOnly Property IDParameterName() As String
		Get
			Return "@nPairingID"
		End Get
	End Property

	''' <summary>
	''' With no pairing the getter falls through, and an Integer property then returns 0.
	''' </summary>
	Protected Overrides ReadOnly Property IDValue() As Integer
		Get
			If Not m_objPairing Is Nothing Then
				Return m_objPairing.ID
			End If
		End Get
	End Property

	Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
		Get
			Return "PairingTieBreakRangesUpdate"
		End Get
	End Property

	Protected Overrides ReadOnly Property ClearStoredProcedure() As String
		Get
			Return "PairingTieBreakRangesDelete"
		End Get
	End Property

	''' <summary>
	''' With no pairing this returns Nothing; otherwise it selects this pairing's ranges ordered by
	''' start position.
	''' </summary>
	Protected Overrides ReadOnly Property SelectSQL() As String
		Get
			If Not m_objPairing Is Nothing Then
         Return "SELECT *" & _
                "   FROM dbo.PairingTieBreakRangesList(" & CStr(m_objPairing.ID) & ", 0)" & _
                " ORDER BY StartPosition"
       End If
		End Get
	End Property

	''' <summary>
	''' The pairing is stored before Load runs, so IDValue and SelectSQL already see it during the
	''' load.
	''' </summary>
	Friend Sub New(objPairing As CPairing)
		MyBase.New()
		m_objPairing = objPairing
		Load()
	End Sub

End Class
