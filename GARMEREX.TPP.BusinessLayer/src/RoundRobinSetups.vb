' Manages named round robin setups. CRoundRobinSetups loads every setup from the database ordered
' by name and keys them by ID. Each CRoundRobinSetup carries a name, a size, a read-only flag and
' a lazily created list of seed values. Saving a setup first settles its name, either by asking
' the database for a unique variant or by checking that the current name is unique. It then writes
' the row, takes back the ID the database returns and rewrites the seed values under that ID.
' Removing a setup from the collection also deletes its row.
Option Strict On

Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.ADO.OLEDB
Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure

Public Class CRoundRobinSetups
  Inherits GARMEREXDataCollection

#Region "Read Only Properties "
  Private m_objTPP As CTPPEngine
  Friend Property TPPEngine() As CTPPEngine
    Get
      Return m_objTPP
    End Get
    Set(ByVal Value As CTPPEngine)
      m_objTPP = Value
    End Set
  End Property

#End Region

  ''' <summary>
  ''' Delegates the reload check for this table to modTPPEngine.
  ''' </summary>
  Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
    Return modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad)
  End Function


  Protected Overrides Function LoadDataTable() As System.Data.DataTable
    Try
      Dim szSQL As String = "SELECT *   FROM dbo.RoundRobinSetupList(0) " & _
              "ORDER BY Name"
      LoadDataTable = TPPDatabase.PopulateDataTable(szSQL)
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Function

  Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
    Dim objRR As CRoundRobinSetup = CType(objObject, CRoundRobinSetup)
    If objRR Is Nothing Then
      objRR = New CRoundRobinSetup(m_objTPP)
    End If
    Dim bReadOnly As Boolean = False
    ' The ReadOnly column is optional; when it is absent or null the setup loads as not read-only
    ' (False).
    If dr.Table.Columns.Contains("ReadOnly") Then
      bReadOnly = Convert.ToBoolean(NullToValue(dr("ReadOnly"), False))
    End If

    objRR.LoadValues(Convert.ToInt32(dr("RoundRobinSetupID")), _
                         Convert.ToInt32(dr("Size")), _
                         dr("Name").ToString, _
                         bReadOnly)
    Return objRR
  End Function


  Protected Overrides ReadOnly Property TableName() As String
    Get
      Return "RoundRobinSetup"
    End Get
  End Property

  Protected Overrides ReadOnly Property KeyFieldName() As String
    Get
      Return "RoundRobinSetupID"
    End Get
  End Property

  Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
    Get
      Return Me
    End Get
  End Property

  Public Function Add(ByVal Name As String, ByVal Size As Integer, Optional ByVal GetUniqueName As Boolean = False) As CRoundRobinSetup
    Try
      ' An existing name raises UniqueIndexException, which the catch wraps in
      ' TPPBusinessLayerException like any save failure.
      Dim objExisting As CRoundRobinSetup = Find(Name)
      If objExisting Is Nothing Then
        Dim objRR As New CRoundRobinSetup(m_objTPP)
        ' ID 0 marks a new setup; Update sends it as an input/output parameter and replaces it
        ' with the ID the database returns, which then becomes the collection key.
        objRR.LoadValues(0, Size, Name, False)
        objRR.Update(GetUniqueName)
        MyBase.Add(objRR, objRR.ID.ToString)
        Return objRR
      Else
        Throw New UniqueIndexException(TableName)
      End If
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Function

  Protected Friend Function Add(ByVal objRR As CRoundRobinSetup) As CRoundRobinSetup
    MyBase.Add(objRR, objRR.ID)
    Return objRR
  End Function

  Friend Function Add(ByVal dr As DataRow) As CRoundRobinSetup
    Dim RRName As String = dr("Name").ToString
    ' Importing a row reuses a setup with the same name instead of creating a second one.
    Dim RR As CRoundRobinSetup = Find(RRName)
    If RR Is Nothing Then
      RR = CType(LoadDataObject(Nothing, dr), CRoundRobinSetup)
      ' Resetting the ID makes the save create a new row instead of writing to the ID carried in
      ' the row, and Update(True) lets the database pick a unique name.
      RR.ID = 0
      RR.Update(True)
    End If
    Return RR
  End Function

  Public Shadows ReadOnly Property Item(ByVal Index As Integer) As CRoundRobinSetup
    Get
      Return CType(MyBase.Item(Index), CRoundRobinSetup)
    End Get
  End Property

  Public Shadows ReadOnly Property Item(ByVal Key As String) As CRoundRobinSetup
    Get
      Return CType(MyBase.Item(Key), CRoundRobinSetup)
    End Get
  End Property

  Public Function IndexOf(ByVal RoundRobinSetupID As Integer) As Integer
    Return MyBase.IndexOf(RoundRobinSetupID)
  End Function

  Public Function Find(ByVal szFind As String) As CRoundRobinSetup
    Return CType(MyBase.FindByProperty(szFind, "Name", CallType.Get), CRoundRobinSetup)
  End Function

  Public Function Find(ByVal nID As Integer) As CRoundRobinSetup
    Return CType(MyBase.Find(nID), CRoundRobinSetup)
  End Function

  Protected Overrides Sub RemoveItem(ByVal obj As Object)
    Try
      If obj Is Nothing = False Then
        Dim objRR As CRoundRobinSetup = CType(obj, CRoundRobinSetup)
        ' The ID is read before the object is disposed and is then used to delete the setup's row.
        Dim ID As Integer = objRR.ID
        objRR.Dispose()
        objRR = Nothing


        Dim cmd As New SqlCommand("RoundRobinSetupDelete")
        With cmd
          .Parameters.Add("@nRoundRobinSetupID", ID)
        End With
        TPPDatabase.ExecuteStoredProc(cmd)
        cmd.Dispose()
        cmd = Nothing
      End If
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Sub

  Public Shadows Sub Remove(ByVal nID As Integer)
    Dim objRR As CRoundRobinSetup = Find(nID)
    If objRR Is Nothing = False Then
      ' The collection is keyed by the ID as text; when no setup matches, nothing is removed.
      MyBase.Remove(CStr(objRR.ID))
    End If
  End Sub

  Public Shadows Sub Remove(ByVal szName As String)
    Dim objRR As CRoundRobinSetup = Find(szName)
    If objRR Is Nothing = False Then
      MyBase.Remove(CStr(objRR.ID))
    End If
  End Sub

  Friend Sub New(ByVal objTPP As CTPPEngine)
    MyBase.New()
    m_objTPP = objTPP
    ' The engine reference is set before Load so the setups built in LoadDataObject receive it.
    MyBase.Load()
  End Sub

  Public Sub Dispose()
    m_objTPP = Nothing
    MyBase.dispose()
  End Sub


End Class

Public Class CRoundRobinSetup
  Private m_objTPP As CTPPEngine
  Private m_nID As Integer
  Private m_nSize As Integer
  Private m_szName As String
  Private m_objRRSetup As CRoundRobinSetupValues
  Private m_bReadOnly As Boolean

#Region "Read / Write Properties "
  Friend Property TPPEngine() As CTPPEngine
    Get
      Return m_objTPP
    End Get
    Set(ByVal Value As CTPPEngine)
      m_objTPP = Value
    End Set
  End Property

  Friend Property ID() As Integer
    Get
      Return m_nID
    End Get
    Set(ByVal Value As Integer)
      m_nID = Value
    End Set
  End Property

  Public ReadOnly Property RoundRobinSetupID() As Integer
    Get
      Return m_nID
    End Get
  End Property

  Public Property [ReadOnly]() As Boolean
    Get
      Return m_bReadOnly
    End Get
    Set(ByVal Value As Boolean)
      m_bReadOnly = Value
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

  Public Property Size() As Integer
    Get
      Return m_nSize
    End Get
    Set(ByVal Value As Integer)
      m_nSize = Value
    End Set
  End Property

#End Region


  Friend Sub New(ByVal objTPP As CTPPEngine)
    MyBase.new()
    m_objTPP = objTPP
  End Sub


  Public Sub Dispose()
    m_objTPP = Nothing
  End Sub

  Public Sub SetUniqueName()
    Try
      Dim cmdUniqueName As New SqlCommand()

      With cmdUniqueName
        .CommandText = "RoundRobinSetupGetUniqueName"
        With .Parameters
          .Add("@nRoundRobinSetupID", m_nID)
          .Add("@szName", m_szName)
          .Add("@szNewName", SqlDbType.VarChar, 100)
        End With
        .Parameters("@szNewName").Direction = ParameterDirection.Output
      End With

      TPPDatabase.ExecuteStoredProc(cmdUniqueName)
      m_szName = CType(cmdUniqueName.Parameters("@szNewName").Value, String)

    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Sub

  Public Sub Update(Optional ByVal GetUniqueName As Boolean = False)
    Try
      Dim bCanUpdate As Boolean
      ' With GetUniqueName the name is adjusted and the save always proceeds; without it, a name
      ' the database reports as not unique stops the save with UniqueIndexException.
      If GetUniqueName Then
        SetUniqueName()
        bCanUpdate = True
      Else
        bCanUpdate = IsUnique()
      End If
      If bCanUpdate Then
        Dim cmdUpdate As New SqlCommand("RoundRobinSetupUpdate")

        With cmdUpdate
          With .Parameters
            .Add("@nRoundRobinSetupID", m_nID)
            .Add("@szName", m_szName)
            .Add("@nSize", m_nSize)
            .Add("@bReadOnly", m_bReadOnly)
          End With
          ' The ID travels both ways so a new setup (ID 0) learns its assigned ID, which must
          ' happen before the values are saved because they are stored under that ID.
          .Parameters("@nRoundRobinSetupID").Direction = ParameterDirection.InputOutput

        End With
        TPPDatabase.ExecuteStoredProc(cmdUpdate)
        m_nID = CType(cmdUpdate.Parameters("@nRoundRobinSetupID").Value, Integer)
        cmdUpdate.Dispose()
        ' If the values were never loaded, Values creates the list and loads it from the database
        ' before it is rewritten.
        If m_objRRSetup IsNot Nothing Then
          m_objRRSetup.Update()
        Else
          Values.Update()
        End If

        cmdUpdate = Nothing


      Else
        Throw New UniqueIndexException("RoundRobinSetup")
      End If

    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Sub

  Friend Function IsUnique() As Boolean
    Try
      Dim cmdUnique As New SqlCommand("RoundRobinSetupIsUnique")
      With cmdUnique
        .CommandType = CommandType.StoredProcedure
        With .Parameters
          .Add("@nRoundRobinSetupID", m_nID)
          .Add("@szName", m_szName)
          ' The False passed here only gives the parameter its type; the result is read from the
          ' output value after the call.
          .Add("@bUnique", False)
        End With
        .Parameters("@bUnique").Direction = ParameterDirection.Output
      End With
      TPPDatabase.ExecuteStoredProc(cmdUnique)
      Return CType(cmdUnique.Parameters("@bUnique").Value, Boolean)
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Function

  ''' <summary>
  ''' Sets the fields in memory only; nothing is saved until Update.
  ''' </summary>
  Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal nSize As Integer, ByVal szName As String, ByVal bReadOnly As Boolean)
    m_nID = nID
    m_nSize = nSize
    m_szName = szName
    m_bReadOnly = bReadOnly
  End Sub


  Public Function Values() As CRoundRobinSetupValues

    ' The first call creates the list, which loads itself in its constructor; later calls reload
    ' the existing list with Load.
    If m_objRRSetup Is Nothing Then
      m_objRRSetup = New CRoundRobinSetupValues(Me)
    Else
      m_objRRSetup.Load()
    End If
    Values = m_objRRSetup

  End Function


End Class
