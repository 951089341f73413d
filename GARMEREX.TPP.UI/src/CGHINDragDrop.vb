''' <summary>
''' Carries the data of one drag-and-drop operation: one integer ID or an array of IDs, the area it
''' came from, and an optional grid row and column that default to -1. IsArray tells the receiver
''' which of ID and IDs was filled, because the other keeps 0 or Nothing. All values are fixed by
''' the constructor and exposed only through read-only properties.
''' </summary>
Public Class CGHINDragDrop

        Private m_nID As Integer
        Private m_nIDs As Integer()
        Private m_nRow As Integer
        Private m_nCol As Integer
        Private m_bArray As Boolean
        Private m_nSource As GARMEREXDragDropSource

        ''' <summary>
        ''' Values are explicit (Area1 0, Area2 1, Available 2), so conversions to and from Integer
        ''' depend on them.
        ''' </summary>
        Public Enum GARMEREXDragDropSource As Integer
            Available = 2
            Area1 = 0
            Area2 = 1
        End Enum

        Sub New(ByVal nData As Integer, ByVal nSource As GARMEREXDragDropSource, Optional ByVal nRow As Integer = -1, Optional ByVal nCol As Integer = -1)
            m_nID = nData
            m_bArray = False
            m_nSource = nSource
            m_nRow = nRow
            m_nCol = nCol
        End Sub

        Sub New(ByVal nData() As Integer, ByVal nSource As GARMEREXDragDropSource, Optional ByVal nRow As Integer = -1, Optional ByVal nCol As Integer = -1)
            m_nIDs = nData
            m_bArray = True
            m_nSource = nSource
            m_nRow = nRow
            m_nCol = nCol

        End Sub

        ReadOnly Property ID() As Integer
            Get
                Return m_nID
            End Get
        End Property

        ReadOnly Property Row() As Integer
            Get
                Return m_nRow
            End Get
        End Property
        ReadOnly Property Col() As Integer
            Get
                Return m_nCol
            End Get
        End Property

        ReadOnly Property IDs() As Integer()
            Get
                Return m_nIDs
            End Get
        End Property

        ReadOnly Property Source() As GARMEREXDragDropSource
            Get
                Return m_nSource
            End Get
        End Property

        ReadOnly Property IsArray() As Boolean
            Get
                Return m_bArray
            End Get
        End Property

    End Class
