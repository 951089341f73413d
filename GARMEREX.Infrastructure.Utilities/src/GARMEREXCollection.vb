''' <summary>
''' Keeps a list of objects together with an optional string key for each one, holding the keys in a
''' parallel ArrayList at the same index as their values; the members here change both lists in step
''' on add, insert, remove, move, sort and clear. Integer keys are turned into strings and go
''' through the string overloads. Lookups by index or key return Nothing rather than throwing.
''' RemoveAt and a normal Clear first pass each item to the overridable RemoveItem hook, which is
''' empty here, while Dispose clears without calling it.
''' </summary>
Public MustInherit Class GARMEREXCollection
    Inherits System.Collections.CollectionBase
    Implements IDisposable


    ''' <summary>
    ''' Set only during Dispose, so that OnClear skips the RemoveItem hook for that clear.
    ''' </summary>
    Private m_bSystemClear As Boolean
    ''' <summary>
    ''' Parallel to the inner list: the key at index i belongs to the value at index i, and an item
    ''' added without a key holds Nothing.
    ''' </summary>
    Private m_colKey As ArrayList


    Public Overridable Sub Add(ByVal Value As Object, ByVal Key As Integer)
        Me.Add(Value, Convert.ToString(Key))
    End Sub


    Public Overridable Sub Add(ByVal Value As Object, ByVal Key As String)
        MyBase.List.Add(Value)
        ' No duplicate check is made here, unlike Insert; if a key repeats, lookups by key find
        ' the earliest one.
        m_colKey.Add(Key)
    End Sub


    Public Overridable Sub Add(ByVal Value As Object)
        MyBase.List.Add(Value)
        m_colKey.Add(Nothing)
    End Sub


    Protected Overridable Sub Insert(ByVal Value As Object, ByVal Key As Integer, ByVal Position As Integer)
        Insert(Value, Convert.ToString(Key), Position)
    End Sub


    Protected Overridable Sub Insert(ByVal Value As Object, ByVal Key As String, ByVal Position As Integer)

        ' Only non-empty keys are checked for duplicates, so any number of items may share a
        ' Nothing key.
        If m_colKey.Contains(Key) And Len(Key) > 0 Then
            Throw New IndexOutOfRangeException("This key is already associated with an element of this collection.")

        ElseIf Position <= 0 Then
            Position = 0
        ElseIf Position >= m_colKey.Count Then
            Position = m_colKey.Count
        End If
        MyBase.List.Insert(Position, Value)
        m_colKey.Insert(Position, Key)

    End Sub


    Protected Overridable Sub Insert(ByVal Value As Object, ByVal Position As Integer)
        Me.Insert(Value, CType(Nothing, String), Position)
    End Sub


    Default Public Overridable ReadOnly Property Item(ByVal Index As Integer) As Object
        Get
            ' An out-of-range index is caught and gives Nothing.
            Try
                Return MyBase.List.Item(Index)

            Catch ex As Exception
                Return Nothing

            End Try

        End Get
    End Property


    Default Public Overridable ReadOnly Property Item(ByVal Key As String) As Object
        Get
            Try
                ' A missing key gives -1, and Item(-1) then returns Nothing.
                Dim idx As Integer = m_colKey.IndexOf(Key)
                Return Me.Item(idx)

            Catch ex As Exception
                Return Nothing

            End Try

        End Get
    End Property


    Public Overridable Function Find(ByVal Key As String) As Object
        Try
            Dim idx As Integer = m_colKey.IndexOf(Key)
            Return Me.Item(idx)

        Catch ex As Exception
            Return Nothing

        End Try
    End Function


    Public Overridable Function Find(ByVal Key As Integer) As Object
        Return Find(Convert.ToString(Key))
    End Function


    ''' <summary>
    ''' Reads the named member of each item through CallByName and compares its text with Value,
    ''' ignoring case; the first match is returned. An exception on any item ends the search with
    ''' Nothing, and an empty Field returns Nothing at once.
    ''' </summary>
    Protected Overridable Function FindByProperty(ByVal Value As Object, ByVal Field As String, Optional ByVal CallType As CallType = CallType.Get) As Object

        Dim obj As Object
        Dim retObj As Object = Nothing

        If Len(Field) > 0 Then
            For Each obj In MyBase.List
                Try
                    If String.Compare(Convert.ToString(CallByName(obj, Field, CallType)), Convert.ToString(Value), True) = 0 Then
                        retObj = obj
                        Exit For
                    End If
                Catch e As Exception
                    Exit For
                End Try
            Next

        End If

        Return retObj


    End Function

    ''' <summary>
    ''' Reads ObjectProperty on each item, then Field on that result, and returns the item whose
    ''' text equals value exactly, case included; items whose ObjectProperty is Nothing are passed
    ''' over.
    ''' </summary>
    Protected Overridable Function FindByProperty(ByVal value As Object, ByVal Field As String, ByVal ObjectProperty As String, Optional ByVal CallTypeField As CallType = CallType.Get, Optional ByVal CallTypeObject As CallType = CallType.Get) As Object

        Dim obj As Object
        Dim objProperty As Object
        Dim retObj As Object = Nothing

        If Len(Field) > 0 Then
            For Each obj In MyBase.List
                Try
                    objProperty = CallByName(obj, ObjectProperty, CallTypeObject)
                    If Not objProperty Is Nothing AndAlso Convert.ToString(CallByName(objProperty, Field, _
             CallTypeField)) = Convert.ToString(value) Then
                        retObj = obj
                        Exit For
                    End If
                Catch e As Exception
                    Exit For
                End Try
            Next

        End If


        Return retObj


    End Function

    Public Overridable Function IndexOf(ByVal Key As String) As Integer
        Try
            Return m_colKey.IndexOf(Key)

        Catch ex As Exception
            Return -1

        End Try

    End Function


    Public Overridable Function IndexOf(ByVal Key As Integer) As Integer
        Return Me.IndexOf(Convert.ToString(Key))
    End Function


    Public Overridable Function IndexOf(ByVal value As Object) As Integer
        Return MyBase.List.IndexOf(value)
    End Function


    ''' <summary>
    ''' Called with each item just before RemoveAt or a normal Clear removes it, so a subclass can
    ''' override it to release what the item holds.
    ''' </summary>
    Protected Overridable Sub RemoveItem(ByVal obj As Object)

    End Sub


    Public Overridable Sub Remove(ByVal Key As Integer)
        Me.Remove(Convert.ToString(Key))
    End Sub


    Public Overridable Sub Remove(ByVal Key As String)
        Try
            Dim idx As Integer

            Try
                ' A missing key gives -1, which RemoveAt ignores, so removing an unknown key does
                ' nothing.
                idx = m_colKey.IndexOf(Key)
            Catch ex As Exception

            End Try
            RemoveAt(idx)

        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Moves the item at OldIndex, with its key, so that it ends at NewIndex.
    ''' </summary>
    Public Overridable Sub Move(ByVal OldIndex As Integer, ByVal NewIndex As Integer)
        ' InnerList is used so both lists move together; NewIndex counts positions after the
        ' removal, so moving from 0 to 2 in [a,b,c,d] gives [b,c,a,d].
        Dim obj As Object = MyBase.InnerList.Item(OldIndex)
        Dim objKey As Object = m_colKey.Item(OldIndex)
        MyBase.InnerList.RemoveAt(OldIndex)
        m_colKey.RemoveAt(OldIndex)
        MyBase.InnerList.Insert(NewIndex, obj)
        m_colKey.Insert(NewIndex, objKey)
    End Sub


    ''' <summary>
    ''' Out-of-range indexes are ignored; the hook runs before the item is gone so it still receives
    ''' the object.
    ''' </summary>
    Public Overridable Sub RemoveAt(ByVal Index As Integer)
        If Index >= 0 And Index < m_colKey.Count Then
            RemoveItem(Me.Item(Index))
            m_colKey.RemoveAt(Index)
            MyBase.RemoveAt(Index)
        End If
    End Sub


    ''' <summary>
    ''' Same removal as RemoveAt but without the RemoveItem hook.
    ''' </summary>
    Protected Overridable Sub InternalRemoveAt(ByVal index As Integer)
        If index >= 0 And index < m_colKey.Count Then
            m_colKey.RemoveAt(index)
            MyBase.RemoveAt(index)
        End If
    End Sub


    ''' <summary>
    ''' CollectionBase.Clear calls this before it empties the inner list, so every item is still
    ''' there for the hook; hook errors are swallowed so the keys are always cleared.
    ''' </summary>
    Protected Overrides Sub OnClear()
        Dim obj As Object
        If Not m_bSystemClear Then
            For Each obj In MyBase.List
                Try
                    RemoveItem(obj)
                Catch ex As Exception
                End Try
            Next
        End If
        m_colKey.Clear()
    End Sub


    Public Overridable Overloads Sub Clear()
        MyBase.Clear()
    End Sub


    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        m_bSystemClear = True
        Clear()
        m_bSystemClear = False
    End Sub


    Public Sub New()
        MyBase.New()
        m_colKey = New ArrayList(50)
    End Sub


    Public Overridable Function Keys() As Array
        ' Returned as a String array, with Nothing for items added without a key.
        Return m_colKey.ToArray(System.Type.GetType("System.String"))
    End Function

    Public Overridable Sub Sort(ByVal cmp As System.Collections.IComparer)
        Dim uboundIdx As Integer
        Dim Idx2 As Integer
        ' Snapshot of the item order before sorting, used below to carry each key to its item's
        ' new position.
        Dim objSave As Array = MyBase.InnerList.ToArray(System.Type.GetType("System.Object"))
        Dim used(objSave.GetUpperBound(0)) As Boolean
        Dim listKeys As ArrayList

        'save keys
        listKeys = CType(m_colKey.Clone, ArrayList)

        MyBase.InnerList.Sort(cmp)

        'clear keys since order of items has changed
        m_colKey.Clear()

        For Idx2 = 0 To MyBase.InnerList.Count - 1
            For uboundIdx = 0 To objSave.GetUpperBound(0)
                ' Items are matched by reference, and the used flags make repeated references take
                ' distinct original slots: sorting [x,y,x] with keys [k1,k2,k3] into [x,x,y] gives
                ' keys [k1,k3,k2].
                If Not used(uboundIdx) AndAlso MyBase.InnerList.Item(Idx2) Is objSave.GetValue(uboundIdx) Then
                    'add keys to correspond to order of collection
                    m_colKey.Add(listKeys.Item(uboundIdx))
                    used(uboundIdx) = True
                    Exit For
                End If
            Next
        Next

        objSave = Nothing
    End Sub

    ''' <summary>
    ''' Joins the named member of every item into a comma list for an SQL IN clause, such as 3,7 for
    ''' numbers or 'O''Neil','Ann' for text with quotes doubled; an empty collection returns
    ''' Nothing.
    ''' </summary>
    Public Function InClause(ByVal FieldName As String, Optional ByVal CallType As CallType = CallType.Get, Optional ByVal NumericDataType As Boolean = True) As String
        Dim strIn As String
        Dim obj As Object
        Dim listItem As String

        For Each obj In MyBase.List
            strIn = strIn & ","   'every item gets a leading comma, the Mid function below removes the first one
            listItem = Convert.ToString(CallByName(obj, FieldName, CallType))
            If NumericDataType Then
                strIn &= listItem
            Else
                strIn = strIn & "'" & listItem.Replace("'", "''") & "'"
            End If
        Next

        If Len(strIn) > 0 Then
            'strip off leading comma
            strIn = Mid(strIn, 2)
        End If

        Return strIn

    End Function

End Class
