''' <summary>
''' Holds one sort entry of a report: the available field to sort on, the direction, a pivot value
''' and a back-reference to the owning CReport. CSortFields creates these entries and finds them by
''' the field's ID plus the pivot value. The public IDisposable.Dispose forwards to the Friend
''' Dispose. That method only clears the parent and field references and does not dispose either
''' object.
''' </summary>
Public Class CSortField
    Implements IDisposable
    '
    Private m_objParent As CReport
    Private m_objField As CAvailableField
    Private m_bSortAscending As Boolean
    Private m_szPivotValue As String
    '
    Friend Sub SetParent(ByVal obj As CReport)
        m_objParent = obj
    End Sub
    Public Function Parent() As CReport
        Return m_objParent
    End Function
    '
    ' Internal methods
    '*****************************************************************************************************
    Friend Sub New(ByVal obj As CReport)
        MyBase.New()
        m_objParent = obj
    End Sub
    Friend Sub Dispose()
        m_objParent = Nothing
        m_objField = Nothing
    End Sub
    '
    ' Implements methods
    '*****************************************************************************************************
    Private Sub IDisposable_Dispose() Implements System.IDisposable.Dispose
        Me.Dispose()
    End Sub
    '
    ' Public properties
    '*****************************************************************************************************
    Public Property AvailableField() As CAvailableField
        Get
            Return m_objField
        End Get
        Set(ByVal Value As CAvailableField)
            m_objField = Value
        End Set
    End Property
    ''' <summary>
    ''' When no field is assigned the Get falls through, so it returns the Integer default of 0.
    ''' </summary>
    Public ReadOnly Property FieldID() As Integer
        Get
            If m_objField IsNot Nothing Then
                Return m_objField.ID
            End If
        End Get
    End Property
    Public Property SortAscending() As Boolean
        Get
            Return m_bSortAscending
        End Get
        Set(ByVal Value As Boolean)
            m_bSortAscending = Value
        End Set
    End Property
    ''' <summary>
    ''' CSortFields.Add stores Nothing here for non-pivot fields and at least "1" for pivot fields.
    ''' Find compares this value without regard to case.
    ''' </summary>
    Public Property PivotValue() As String
        Get
            Return m_szPivotValue
        End Get
        Set(ByVal Value As String)
            m_szPivotValue = Value
        End Set
    End Property
    '
End Class
