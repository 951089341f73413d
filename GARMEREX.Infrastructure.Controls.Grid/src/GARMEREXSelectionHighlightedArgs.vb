''' <summary>
''' Holds the number of a highlighted row, fixed by the constructor and exposed only through the
''' read-only Row property.
''' </summary>
Public Class GARMEREXSelectionHighlightedArgs

    Private m_nRow As Int32

    Public Sub New(ByVal nRow As Int32)
        m_nRow = nRow
    End Sub

    Public ReadOnly Property Row() As Int32
        Get
            Return m_nRow
        End Get
    End Property

End Class
