' Stores the seed placement grid of a round robin setup: each CRoundRobinSetupValue holds a seed
' for one round and position, and CRoundRobinSetupValues is the list of them for a single
' CRoundRobinSetup. Entries are keyed by the string "Round:Position", built the same way in code
' and in the SQL select, so loaded and added entries are found by the same key. Adding an entry
' writes its row to the database at once, while the list-level Update deletes all rows for the
' setup and writes each entry again.
Option Strict On

Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.TPP.Infrastructure
Public Class CRoundRobinSetupValues
  Inherits TPPList

#Region " Read Only properties "

  Private m_objRR As CRoundRobinSetup
  Public ReadOnly Property RoundRobinSetup() As CRoundRobinSetup
    Get
      Return m_objRR
    End Get
  End Property

  Protected Overrides ReadOnly Property IDParameterName() As String
    Get
      Return "@nRoundRobinSetupID"
    End Get
  End Property

  ''' <summary>
  ''' With no setup attached, the getter ends without a Return, so VB yields the Integer default 0.
  ''' </summary>
  Protected Overrides ReadOnly Property IDValue() As Integer
    Get
      If m_objRR IsNot Nothing Then
        Return m_objRR.ID
      End If
    End Get
  End Property

  Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
    Get
      Return "RoundRobinSetupValuesUpdate"
    End Get
  End Property

  Protected Overrides ReadOnly Property ClearStoredProcedure() As String
    Get
      Return "RoundRobinSetupValuesDelete"
    End Get
  End Property

  Protected Overrides ReadOnly Property SelectSQL() As String
    Get
      If Not m_objRR Is Nothing Then
        ' KeyField is computed in SQL to match BuildKey, so round 2 position 3 gives "2:3", and
        ' rows come back ordered by round, then position.
        Return "SELECT *, " & _
               "CAST(Round as varchar) + ':' + CAST(Position as Varchar) KeyField  " & _
               " FROM dbo.RoundRobinSetupValuesList(" & m_objRR.ID & ") " & _
               "ORDER BY Round, Position"
      End If
    End Get
  End Property

  Private Sub Remove()
  End Sub

  Public Overloads Sub Clear()
    MyBase.Clear()
  End Sub
#End Region

  Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
    Dim objRRValue As CRoundRobinSetupValue = CType(objObject, CRoundRobinSetupValue)
    ' A new entry is bound to this list's setup when no existing object is passed in for reuse.
    If objRRValue Is Nothing Then
      objRRValue = New CRoundRobinSetupValue(m_objRR)
    End If
    With objRRValue
      .LoadValues(CType(dr("Round"), Integer), _
                   CType(dr("Position"), Integer), _
                   CType(dr("Seed"), Integer))
    End With
    Return objRRValue
  End Function


  Protected Overrides ReadOnly Property TableName() As String
    Get
      Return "RoundRobinSetupValue"
    End Get
  End Property

  Protected Overrides ReadOnly Property KeyFieldName() As String
    Get
      Return "KeyField"
    End Get
  End Property

  Private Function BuildKey(ByVal Round As Integer, ByVal Position As Integer) As String
    Return Round & ":" & Position
  End Function


  Public Function Add(ByVal Round As Integer, ByVal Position As Integer, ByVal Seed As Integer) As CRoundRobinSetupValue
    Dim objRRValue As CRoundRobinSetupValue
    Try
      ' An existing Round:Position raises UniqueIndexException, which the catch wraps in
      ' TPPBusinessLayerException along with any database error.
      Dim objExisting As CRoundRobinSetupValue = Find(Round, Position)
      If objExisting Is Nothing Then
        objRRValue = New CRoundRobinSetupValue(m_objRR)
        objRRValue.LoadValues(Round, Position, Seed)
        ' The row is saved before the entry joins the list, so a failed save leaves the list
        ' unchanged.
        objRRValue.Update()
        MyBase.Add(objRRValue, BuildKey(Round, Position))
      Else
        Throw New UniqueIndexException(TableName)
      End If
      Return objRRValue
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Function

  Friend Function Add(ByVal dr As DataRow) As CRoundRobinSetupValue
    Dim Round As Integer = Convert.ToInt32(dr("Round"))
    Dim Position As Integer = Convert.ToInt32(dr("Position"))
    Dim Seed As Integer = Convert.ToInt32(dr("Seed"))
    ' Row values go through the public Add, so a row whose round and position already exist also
    ' throws.
    Return Add(Round, Position, Seed)
  End Function

  Protected Friend Function Add(ByVal objRR As CRoundRobinSetupValue) As CRoundRobinSetupValue
    ' Uses the entry's own Key, which is built from its round and position in the same
    ' "Round:Position" format.
    MyBase.Add(objRR, objRR.Key)
    Return objRR
  End Function



  Public Shadows ReadOnly Property Item(ByVal Index As Integer) As CRoundRobinSetupValue
    Get
      Return CType(MyBase.Item(Index), CRoundRobinSetupValue)
    End Get
  End Property

  Public Shadows ReadOnly Property Item(ByVal Key As String) As CRoundRobinSetupValue
    Get
      Return CType(MyBase.Item(Key), CRoundRobinSetupValue)
    End Get
  End Property

  Public Function IndexOf(ByVal Round As Integer, ByVal Position As Integer) As Integer
    Return MyBase.IndexOf(BuildKey(Round, Position))
  End Function

  Public Function Find(ByVal Round As Integer, ByVal Position As Integer) As CRoundRobinSetupValue
    Return CType(MyBase.Find(BuildKey(Round, Position)), CRoundRobinSetupValue)
  End Function


  Friend Sub New(ByVal objRR As CRoundRobinSetup)
    MyBase.new()
    ' The setup is set before Load because SelectSQL and IDValue both read it.
    m_objRR = objRR
    MyBase.Load()
  End Sub

  Public Sub Dispose()
    m_objRR = Nothing
    MyBase.Dispose()
  End Sub

  Friend Sub Update()
    ' All stored values for the setup are deleted first, and each entry then rewrites its own row,
    ' so only the entries currently in this list are written back.
    Dim cmdClear As New SqlCommand(ClearStoredProcedure)
    cmdClear.Parameters.Add(IDParameterName, IDValue)
    TPPDatabase.ExecuteStoredProc(cmdClear)

    Dim Item As CRoundRobinSetupValue
    For Each Item In Me
      Item.Update()
    Next

  End Sub

End Class

Public Class CRoundRobinSetupValue
  Private m_objRR As CRoundRobinSetup
  Private m_nRound As Integer
  Private m_nPosition As Integer
  Private m_nSeed As Integer


#Region " Read Only properties "
  Friend Property RoundRobinSetup() As CRoundRobinSetup
    Get
      Return m_objRR
    End Get
    Set(ByVal Value As CRoundRobinSetup)
      m_objRR = Value
    End Set
  End Property

  Private Function BuildKey(ByVal Round As Integer, ByVal Position As Integer) As String
    Return Round & ":" & Position
  End Function

  Public ReadOnly Property Key() As String
    Get
      Return BuildKey(m_nRound, m_nPosition)
    End Get
  End Property

  Public ReadOnly Property Round() As Integer
    Get
      Return m_nRound
    End Get
  End Property

  Public ReadOnly Property Position() As Integer
    Get
      Return m_nPosition
    End Get
  End Property

  Public ReadOnly Property Seed() As Integer
    Get
      Return m_nSeed
    End Get
  End Property
#End Region

  Friend Sub New(ByVal objRR As CRoundRobinSetup)
    MyBase.new()
    m_objRR = objRR
  End Sub

  Public Sub Dispose()
    m_objRR = Nothing
  End Sub

  Friend Sub Update()
    Try
      Dim cmdUpdate As New SqlCommand("RoundRobinSetupValuesUpdate")

      With cmdUpdate
        ' Requires an attached setup, since its ID identifies the rows.
        .Parameters.Add("@nRoundRobinSetupID", m_objRR.ID)
        .Parameters.Add("@nRound", m_nRound)
        .Parameters.Add("@nPosition", m_nPosition)
        .Parameters.Add("@nSeed", m_nSeed)
      End With

      TPPDatabase.ExecuteStoredProc(cmdUpdate)
      cmdUpdate.Dispose()
      cmdUpdate = Nothing
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Sets the values in memory only; Update must be called to persist them.
  ''' </summary>
  Protected Friend Sub LoadValues(ByVal nRound As Integer, ByVal nPosition As Integer, ByVal nSeed As Integer)
    m_nRound = nRound
    m_nPosition = nPosition
    m_nSeed = nSeed
  End Sub


End Class
