''' <summary>
''' Holds one hole's location values for a tournament round and course: the hole number plus six
''' integer offsets, FromLeft, FromRight, FromFront, FromBack, FromCenterDepth and FromCenterWidth.
''' The hole number is set only through LoadValues, while each offset can also be changed through
''' its property. CHoleLocations creates these objects and writes them back to the database.
''' </summary>
Public Class CHoleLocation


#Region "Private variables"

    ' Hole variables.
    ' MOD 5(b)
    Private m_nLeft As Integer
    Private m_nFront As Integer
    Private m_nCenterDepth As Integer
    Private m_nRight As Integer
    Private m_nBack As Integer
    Private m_nCenterWidth As Integer

    Private m_nHole As Integer

#End Region

#Region "Public Methods and properties"
    Public ReadOnly Property Hole() As Integer
        Get
            Return m_nHole
        End Get
    End Property

    Public Property FromLeft() As Integer
        Get
            Return m_nLeft
        End Get
        Set(Value As Integer)
            m_nLeft = Value
        End Set
    End Property

    Public Property FromFront() As Integer
        Get
            Return m_nFront
        End Get
        Set(Value As Integer)
            m_nFront = Value
        End Set
    End Property

    Public Property FromBack() As Integer
        Get
            Return m_nBack
        End Get
        Set(Value As Integer)
            m_nBack = Value
        End Set
    End Property

    Public Property FromRight() As Integer
        Get
            Return m_nRight
        End Get
        Set(Value As Integer)
            m_nRight = Value
        End Set
    End Property

    Public Property FromCenterDepth() As Integer
        Get
            Return m_nCenterDepth
        End Get
        Set(Value As Integer)
            m_nCenterDepth = Value
        End Set
    End Property

    Public Property FromCenterWidth() As Integer
        Get
            Return m_nCenterWidth
        End Get
        Set(Value As Integer)
            m_nCenterWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared Friend, so instances are created only inside this assembly, as CHoleLocations does.
    ''' </summary>
    Friend Sub New()
    End Sub
    Public Sub Dispose()
        ' Just a stub at this time.
    End Sub

    ''' <summary>
    ''' Parameters come in the order left, right, centre width, front, back, centre depth, which
    ''' differs from the field order above. Callers must match this order, as both Add paths in
    ''' CHoleLocations do.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal Hole As Integer, ByVal FromLeft As Integer, ByVal FromRight As Integer, ByVal FromCenterWidth As Integer, ByVal FromFront As Integer, ByVal FromBack As Integer, ByVal FromCenterDepth As Integer)
        m_nHole = Hole
        ' MOD 5(f)
        m_nLeft = FromLeft
        m_nRight = FromRight
        m_nCenterWidth = FromCenterWidth
        m_nFront = FromFront
        m_nBack = FromBack
        m_nCenterDepth = FromCenterDepth
    End Sub

#End Region

End Class
