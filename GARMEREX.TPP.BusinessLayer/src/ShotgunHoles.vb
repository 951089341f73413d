' Keeps a set of shotgun holes, each with a hole number, a group count and a priority.
' CShotgunHoles is an abstract list keyed by hole number. Its Update deletes all stored holes for
' the owner and writes each hole back, using the inherited IDParameterName, IDValue,
' ClearStoredProcedure and UpdateStoredProcedure. CShotgunHolesSort sorts holes by priority and
' then by hole number through CShotgunHole.Compare.
Option Strict On

Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure

Public MustInherit Class CShotgunHoles
  Inherits TPPList

#Region " Collection Functions "

  Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
    Dim objHole As CShotgunHole
    Try
      objHole = CType(objObject, CShotgunHole)
      If objHole Is Nothing Then
        objHole = New CShotgunHole
      End If
      ' Null values in the row load as 0, and LoadValues takes priority first and hole last.
      objHole.LoadValues(CType(NullToValue(dr("Priority"), 0), Integer), _
                     CType(NullToValue(dr("Groups"), 0), Integer), _
                     CType(NullToValue(dr("Hole"), 0), Integer))

      LoadDataObject = objHole
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try
  End Function

  Protected Overrides ReadOnly Property KeyFieldName() As String
    Get
      Return "Hole"
    End Get
  End Property

  Public Function Add(ByVal Hole As Integer, ByVal Groups As Integer, ByVal Priority As Integer) As CShotgunHole
    Try
      ' Adding a hole that already exists returns that hole unchanged instead of throwing, and
      ' nothing is written to the database until Update.
      Dim objHole As CShotgunHole = Find(Hole)
      If objHole Is Nothing Then
        objHole = New CShotgunHole
        objHole.LoadValues(Priority, Groups, Hole)
        MyBase.Add(objHole, CStr(Hole))
      End If
      Return objHole
    Catch ex As Exception
      Throw New TPPBusinessLayerException(ex)
    End Try

  End Function

  Protected Friend Function Add(ByVal objHole As CShotgunHole) As CShotgunHole
    MyBase.Add(objHole, objHole.Hole)
    Return objHole
  End Function

  Friend Function Add(ByVal dr As DataRow) As CShotgunHole
    Dim Hole As Integer = Convert.ToInt32(dr("Hole"))
    Dim newHole As Boolean
    Dim objHole As CShotgunHole = Find(Hole)
    newHole = (objHole Is Nothing)
    ' An existing hole is refreshed in place from the row; only a new hole is added to the list.
    objHole = CType(LoadDataObject(objHole, dr), CShotgunHole)
    If newHole Then
      MyBase.Add(objHole, objHole.Hole)
    End If
    Return objHole
  End Function

  Public Shadows ReadOnly Property Item(ByVal Index As Integer) As CShotgunHole
    Get
      Return CType(MyBase.Item(Index), CShotgunHole)
    End Get
  End Property

  Public Shadows ReadOnly Property Item(ByVal Key As String) As CShotgunHole
    Get
      Return CType(MyBase.Item(Key), CShotgunHole)
    End Get
  End Property

  Public Function IndexOf(ByVal Hole As Integer) As Integer
    Return MyBase.IndexOf(Hole)
  End Function

  Public Function Find(ByVal Hole As Integer) As CShotgunHole
    Return CType(MyBase.Find(Hole), CShotgunHole)
  End Function

  Public Shadows Sub Remove(ByVal Hole As Integer)
    Dim objHole As CShotgunHole = Find(Hole)
    If objHole IsNot Nothing Then
      MyBase.Remove(CStr(objHole.Hole))
    End If
  End Sub


#End Region

  Friend Sub New()
  End Sub

  Public Sub Dispose()
    MyBase.Dispose()
  End Sub

  Public Overridable Sub Update()
    Dim cmdUpdate As New SqlCommand(UpdateStoredProcedure)
    Dim cmdClear As New SqlCommand(ClearStoredProcedure)
    Try
    ' Clearing first means holes no longer in the list are dropped from storage.
    cmdClear.Parameters.Add(IDParameterName, IDValue)
    TPPDatabase.ExecuteStoredProc(cmdClear)

    ' One command is reused for every hole; only the parameter values change on each pass.
    With cmdUpdate
      .Parameters.Add(IDParameterName, IDValue)
      .Parameters.Add("@nHole", SqlDbType.Int)
      .Parameters.Add("@nPriority", SqlDbType.Int)
      .Parameters.Add("@nGroups", SqlDbType.Int)
    End With

    Dim ObjHole As CShotgunHole
    For Each ObjHole In Me
      cmdUpdate.Parameters("@nHole").Value = ObjHole.Hole
      cmdUpdate.Parameters("@nPriority").Value = ObjHole.Priority
      cmdUpdate.Parameters("@nGroups").Value = ObjHole.Groups
      TPPDatabase.ExecuteStoredProc(cmdUpdate)
    Next

    Finally
      ' Both commands are disposed even when a database call fails.
      cmdClear.Dispose()
      cmdUpdate.Dispose()
      cmdUpdate = Nothing
    End Try
  End Sub

End Class

Public Class CShotgunHolesSort
  Implements IComparer
  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
    Dim hole1 As CShotgunHole = CType(x, CShotgunHole)
    Dim hole2 As CShotgunHole = CType(y, CShotgunHole)
    ' The sort order is decided entirely by CShotgunHole.Compare.
    Return hole1.Compare(hole2)
  End Function
End Class


Public Class CShotgunHole

  Private m_nPriority As Integer
  Private m_nGroups As Integer
  Private m_nHole As Integer

#Region " Public Properties "

  Public Property Priority() As Integer
    Get
      Return m_nPriority
    End Get
    Set(ByVal Value As Integer)
      m_nPriority = Value
    End Set
  End Property

  Public Property Groups() As Integer
    Get
      Return m_nGroups
    End Get
    Set(ByVal Value As Integer)
      m_nGroups = Value
    End Set
  End Property

  Public Property Hole() As Integer
    Get
      Return m_nHole
    End Get
    Set(ByVal Value As Integer)
      m_nHole = Value
    End Set
  End Property

#End Region

  Public Sub Dispose()
    'noop
  End Sub

  Friend Sub New()
  End Sub


  Protected Friend Sub LoadValues(ByVal nPriority As Integer, ByVal nGroups As Integer, ByVal nHole As Integer)
    m_nHole = nHole
    m_nGroups = nGroups
    m_nPriority = nPriority
  End Sub

  ''' <summary>
  ''' Orders by Priority ascending, then by Hole ascending. For example, comparing this hole with
  ''' priority 1 against one with priority 2 returns -1, so this hole sorts first. With equal
  ''' priorities, hole 3 against hole 5 also returns -1.
  ''' </summary>
  Public Function Compare(ByVal objShotgunHoleOther As CShotgunHole) As Integer
    Dim nPrevious As Integer
    Dim nCurrent As Integer
    With objShotgunHoleOther
      nCurrent = .Priority
      nPrevious = m_nPriority
      If nCurrent > nPrevious Then Return -1
      If nCurrent < nPrevious Then Return 1
      nCurrent = .Hole
      nPrevious = m_nHole
      If nCurrent > nPrevious Then Return -1
      If nCurrent < nPrevious Then Return 1
      Return 0
    End With
  End Function
End Class
