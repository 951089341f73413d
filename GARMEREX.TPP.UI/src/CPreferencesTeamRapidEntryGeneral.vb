' Keeps the general team rapid-entry flags that choose which parts of a player's name are shown:
' prefix, first, middle, last and suffix. Every flag starts as True. The only key this class sets
' is formName; it sets no position, group or tournament key.
Option Strict On
Option Explicit On 
Public Class CPreferencesTeamRapidEntryGeneral
    Inherits CPreferencesBase

    Private Const mc_szFormName As String = "TeamRapidEntryGeneral"
    ''' <summary>
    ''' All five flags start as True, the same values Restore puts back.
    ''' </summary>
    Private _includePrefix As Boolean = True
    Private _includeFirstName As Boolean = True
    Private _includeMiddleName As Boolean = True
    Private _includeLastName As Boolean = True
    Private _includeSuffix As Boolean = True

    Public Property ShowPrefix() As Boolean
        Get
            Return _includePrefix
        End Get
        Set(ByVal Value As Boolean)
            _includePrefix = Value
        End Set
    End Property

    Public Property ShowFirstName() As Boolean
        Get
            Return _includeFirstName
        End Get
        Set(ByVal Value As Boolean)
            _includeFirstName = Value
        End Set
    End Property

    Public Property ShowMiddleName() As Boolean
        Get
            Return _includeMiddleName
        End Get
        Set(ByVal Value As Boolean)
            _includeMiddleName = Value
        End Set
    End Property

    Public Property ShowLastName() As Boolean
        Get
            Return _includeLastName
        End Get
        Set(ByVal Value As Boolean)
            _includeLastName = Value
        End Set
    End Property

    Public Property ShowSuffix() As Boolean
        Get
            Return _includeSuffix
        End Get
        Set(ByVal Value As Boolean)
            _includeSuffix = Value
        End Set
    End Property

    ''' <summary>
    ''' formName is assigned before Refresh, so the base Refresh runs with this class's form name.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        formName = mc_szFormName

        Refresh()

    End Sub

    ''' <summary>
    ''' Sets every flag back to True. Unlike the per-position class, it consults no default
    ''' instance, and it does not call Refresh itself.
    ''' </summary>
    Public Sub Restore()
        _includeFirstName = True
        _includeLastName = True
        _includeMiddleName = True
        _includePrefix = True
        _includeSuffix = True
    End Sub

End Class
