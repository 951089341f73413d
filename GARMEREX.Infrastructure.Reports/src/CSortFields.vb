''' <summary>
''' Keeps the sort entries of one CReport, where each entry is identified by its field ID together
''' with its pivot value. The public Add normalizes the pivot value and then calls Find, so a second
''' Add with the same key is ignored. The Contains, IndexOf and Remove overloads are all built on
''' Find. Every Remove ends in RemoveAt, which does nothing while the parent report is ReadOnly.
''' </summary>
Public Class CSortFields
    Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection
    '
    Private m_objParent As CReport
    Friend Sub SetParent(ByVal obj As CReport)
        m_objParent = obj
    End Sub
    Public Function Parent() As CReport
        Return m_objParent
    End Function
    '
    ' Internal methods
    '*****************************************************************************************************
    Friend Sub New(ByVal objParent As CReport)
        MyBase.New()
        m_objParent = objParent
    End Sub
    Friend Sub Dispose()
        MyBase.Dispose()
        m_objParent = Nothing
    End Sub
    ''' <summary>
    ''' Skips only an identical object reference. A different CSortField with the same field ID and
    ''' pivot value is still added.
    ''' </summary>
    Friend Overloads Sub Add(ByVal SortField As CSortField)
        If MyBase.IndexOf(SortField) < 0 Then
            MyBase.Add(SortField)
        End If
    End Sub
    '
    ' Public methods
    '*****************************************************************************************************
    Public Overloads Sub Add(ByVal Field As CAvailableField, ByVal SortAscending As Boolean, Optional ByVal PivotValue As String = Nothing)
        Dim objSF As CSortField
        '
        If Field.PivotValue = True Then
            If PivotValue Is Nothing OrElse PivotValue.Length = 0 Then
                PivotValue = "1"
            End If
        Else
            PivotValue = Nothing
        End If
        ' If a matching entry already exists, it keeps its original SortAscending. The direction
        ' passed in this call is ignored.
        objSF = Me.Find(Field.ID, PivotValue)
        If objSF Is Nothing Then
            objSF = New CSortField(m_objParent)
            objSF.AvailableField = Field
            objSF.SortAscending = SortAscending
            objSF.PivotValue = PivotValue
            MyBase.Add(objSF)
        End If
    End Sub
    Public Overloads Default ReadOnly Property Item(ByVal Index As Integer) As CSortField
        Get
            Return DirectCast(MyBase.Item(Index), CSortField)
        End Get
    End Property
    Public Function Contains(ByVal FieldID As Integer, Optional ByVal PivotValue As String = Nothing) As Boolean
        Dim objField As CSortField
        '
        objField = Me.Find(FieldID, PivotValue)
        Return objField IsNot Nothing
    End Function
    Public Function Contains(ByVal Field As CAvailableField, Optional ByVal PivotValue As String = Nothing) As Boolean
        Return Me.Contains(Field.ID, PivotValue)
    End Function
    '
    Public Function Find(ByVal FieldID As Integer, Optional ByVal PivotValue As String = Nothing) As CSortField
        ' This is a linear scan that returns the first entry matching both the ID and the pivot
        ' value. The comparison ignores case, so "abc" matches "ABC", and two Nothing values
        ' compare as equal.
        For Each objSF As CSortField In Me
            If objSF.FieldID = FieldID AndAlso _
            String.Compare(objSF.PivotValue, PivotValue, True) = 0 Then
                Return objSF
            End If
        Next
        Return Nothing
    End Function
    Public Function Find(ByVal Field As CAvailableField, Optional ByVal PivotValue As String = Nothing) As CSortField
        Return Me.Find(Field.ID, PivotValue)
    End Function
    '
    Public Function IndexOf(ByVal FieldID As Integer, Optional ByVal PivotValue As String = Nothing) As Integer
        Dim objSF As CSortField
        '
        objSF = Me.Find(FieldID, PivotValue)
        ' When nothing is found, objSF is Nothing. Remove relies on the base IndexOf returning a
        ' negative number in that case.
        Return MyBase.IndexOf(objSF)
    End Function
    Public Function IndexOf(ByVal Field As CAvailableField, Optional ByVal PivotValue As String = Nothing) As Integer
        Return Me.IndexOf(Field.ID, PivotValue)
    End Function
    '
    Public Sub Remove(ByVal Field As CAvailableField, Optional ByVal PivotValue As String = Nothing)
        Dim intItem As Integer
        '
        intItem = Me.IndexOf(Field.ID, PivotValue)
        If intItem >= 0 Then
            Me.RemoveAt(intItem)
        End If
    End Sub
    Public Sub Remove(ByVal FieldID As Integer, Optional ByVal PivotValue As String = Nothing)
        Dim intItem As Integer
        '
        intItem = Me.IndexOf(FieldID, PivotValue)
        If intItem >= 0 Then
            Me.RemoveAt(intItem)
        End If
    End Sub
    ''' <summary>
    ''' The parent report must be set before this is called. While the report is ReadOnly the call
    ''' silently removes nothing and raises no error, so Count stays the same.
    ''' </summary>
    Public Overrides Sub RemoveAt(ByVal Index As Integer)
        If m_objParent.ReadOnly = False Then
            MyBase.RemoveAt(Index)
        End If
    End Sub
    '
End Class
