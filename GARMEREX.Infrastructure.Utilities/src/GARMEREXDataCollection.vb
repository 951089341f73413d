' Keeps a collection in step with a DataTable. Load asks IsUpdateRequired whether the table
' changed since the stored load date, then fetches rows with LoadDataTable. Each row is matched to
' an existing item by the KeyFieldName column and updated in place through LoadDataObject; rows
' with no match become new items. Items no row matched are then removed using a flag array, and
' the newest table is kept for GetDataTable. Load runs from the constructor, so derived overrides
' are called before the derived class's own constructor code.
Imports System.Data
Public MustInherit Class GARMEREXDataCollection : Inherits GARMEREXCollection

  ''' <summary>
  ''' Initial load date; Load resets to it when LoadDataTable returns Nothing, so the next
  ''' IsUpdateRequired check starts as if nothing had been loaded.
  ''' </summary>
  Private m_dtLoaded As Date = #12/31/1899#
  Private m_dtTable As System.Data.DataTable

  'Used to Update data and return Date dataset loaded
  Protected MustOverride Function LoadDataTable() As DataTable
  'Used to load a data object from a DataTable - if not existing pass a Nothing/Null Entry.  Can be anything as long as it can be collected via Collection Object and the List Item called by the SortValueSet of respective index also found in List, 
  Protected MustOverride Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
  Protected MustOverride ReadOnly Property KeyFieldName() As String
  Protected MustOverride ReadOnly Property TableName() As String
  Protected MustOverride ReadOnly Property CollectionObject() As GARMEREXDataCollection
  Protected MustOverride Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoaded As Date) As Boolean

  ''' <summary>
  ''' Holds one False flag per current item; a count of zero gives an empty array.
  ''' </summary>
  Private Function DeletedSet() As Boolean()
    Dim nCount As Integer
    Dim bCache() As Boolean

    nCount = MyBase.Count
    ReDim bCache(nCount - 1)
    bCache.Initialize()

    Return bCache

  End Function

  Private Sub DeletedRemove(ByVal bCache() As Boolean)

    Dim nCount As Integer

    ' An item whose flag is still False was matched by no row and is removed. Walking backwards
    ' keeps the lower indexes valid while removing.
    For nCount = bCache.Length - 1 To 0 Step -1

      If bCache(nCount) = False Then
        InternalRemoveAt(nCount)
      End If

    Next

  End Sub

  Private Property DeletedFlag(ByVal bCache() As Boolean, ByVal nIndex As Integer) As Boolean
    Get

      ' Out-of-range indexes are ignored on set and read as False, so the -1 index of a newly
      ' added row marks nothing.
      If nIndex >= 0 AndAlso nIndex < bCache.Length Then
        Return bCache(nIndex)
      Else
        Return Nothing
      End If

    End Get
    Set(ByVal Value As Boolean)

      If nIndex >= 0 AndAlso nIndex < bCache.Length Then
        bCache(nIndex) = Value
      End If

    End Set
  End Property

  Public Function GetDataTable() As DataTable
    Return m_dtTable
  End Function

  Protected Friend Property DateLoaded() As Date
    Get
      Return m_dtLoaded
    End Get
    Set(ByVal Value As Date)
      m_dtLoaded = Value
    End Set
  End Property

  Public Overridable Overloads Sub Load()

    Dim dr As DataRow
    Dim bAdd, bClear, bUpdateRequired As Boolean
    Dim bDeleteCache() As Boolean
    Dim nCount, nCollectionCount, nSortKey As Integer
    Dim obj As Object
    Dim szDeleteCache, szKey As String
    Dim objCollection As GARMEREXCollection
    Dim objList As IList

    szDeleteCache = TableName

    ' With no table name the check is skipped and the data always reloads. Otherwise the override
    ' receives the load date by reference and may update it.
    If Len(szDeleteCache) = 0 Then
      bUpdateRequired = True
    Else
      bUpdateRequired = IsUpdateRequired(szDeleteCache, m_dtLoaded)
    End If

    If bUpdateRequired Then

      Dim dtTable As DataTable

      dtTable = LoadDataTable()

      If Not dtTable Is Nothing Then

        Dim szKeyFieldName As String = KeyFieldName

        ' Without a key column, every row is passed to LoadDataObject with Nothing, its result is
        ' added as a new item, and no removal pass runs.
        bClear = Len(szKeyFieldName) = 0

        objCollection = CollectionObject
        nCollectionCount = dtTable.Rows.Count
        objList = CollectionObject.List

        bDeleteCache = DeletedSet()

        For nCount = 0 To nCollectionCount - 1

          dr = dtTable.Rows(nCount)

          If bClear Then
            obj = Nothing
            bAdd = True
          Else
            szKey = Convert.ToString(dr(szKeyFieldName))
            nSortKey = objCollection.IndexOf(szKey)
            ' An existing item is handed to LoadDataObject to update in place; an item is added
            ' only when none has the key.
            If nSortKey > -1 Then obj = objList(nSortKey) Else obj = Nothing
            bAdd = obj Is Nothing
          End If

          obj = LoadDataObject(obj, dr)

          If bAdd Then objCollection.Add(obj, szKey)

          If Not bClear Then DeletedFlag(bDeleteCache, nSortKey) = True

        Next

        If Not bClear Then DeletedRemove(bDeleteCache)

        ' The previous table is disposed only after the new rows have been applied.
        If Not m_dtTable Is Nothing Then m_dtTable.Dispose()
        m_dtTable = dtTable

      Else
        m_dtLoaded = #12/31/1899#
      End If

    End If

  End Sub

  Public Overrides Sub Dispose()

    MyBase.Dispose()
    If Not m_dtTable Is Nothing Then m_dtTable.Dispose()
    m_dtTable = Nothing

  End Sub

  Public Sub New()
    MyBase.New()
    ' Overridable members run here before any derived constructor code, so overrides must not
    ' depend on state set there.
    Load()
  End Sub

End Class
