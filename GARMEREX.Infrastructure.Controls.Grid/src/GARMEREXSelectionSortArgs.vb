''' <summary>
''' Describes a requested sort by column and order flags and lets a handler veto it through Cancel,
''' the only property writable after construction.
''' </summary>
Public Class GARMEREXSelectionSortArgs
    Private m_nOrder As GARMEREXSelectionSortFlags
    Private m_nCol As Int32
    Private m_bCancel As Boolean

    ReadOnly Property Order() As GARMEREXSelectionSortFlags
        Get
            Return m_nOrder
        End Get
    End Property

    ReadOnly Property Col() As Int32
        Get
            Return m_nCol
        End Get
    End Property

    Property Cancel() As Boolean
        Get
            Return m_bCancel
        End Get
        Set(ByVal Value As Boolean)
            m_bCancel = Value
        End Set
    End Property

    Friend Sub New(ByVal Col As Int32, ByVal Order As GARMEREXSelectionSortFlags)
        m_nOrder = Order
        m_nCol = Col
        ' Starts uncancelled, so the sort goes ahead unless a handler sets Cancel to True.
        m_bCancel = False
    End Sub
End Class
