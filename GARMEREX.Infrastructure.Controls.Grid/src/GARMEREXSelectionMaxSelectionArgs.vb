''' <summary>
''' Event data for a selection-size limit: the maximum allowed and the size the list would reach,
''' both set once by the Friend constructor.
''' </summary>
Public Class GARMEREXSelectionMaxSelectionArgs
    Inherits System.EventArgs

    Private m_nMax As Int32
    Private m_nWouldBe As Int32

    Friend Sub New(ByVal Max As Int32, ByVal WouldBe As Int32)
        m_nMax = Max
        m_nWouldBe = WouldBe
    End Sub

    ReadOnly Property MaxAllowed() As Int32
        Get
            Return m_nMax
        End Get
    End Property

    ''' <summary>
    ''' Returns the would-be count passed to the constructor, not the list's present size.
    ''' </summary>
    ReadOnly Property ListSize() As Int32
        Get
            Return m_nWouldBe
        End Get
    End Property
End Class
