''' <summary>
''' Holds one stored preference: where it applies (tournament, round, form, control, group and
''' property name) and its value in three typed slots, string, integer and decimal. Only code in the
''' same assembly can create instances. They are built either with every value at once or empty and
''' then filled by LoadValues, which is how TPPPreferences turns each data row into an object.
''' PreferenceID can only be read publicly. Its Friend twin ID writes the same field, so the
''' collection can store the key the database returns after a save.
''' </summary>
Public Class TPPPreference
#Region "Members"
    Private m_szFormName As String
    Private m_szControlName As String
    Private m_szProperty As String
    Private m_szGroupName As String
    Private m_nTournamentID As Int32
    Private m_nTournamentRoundID As Int32
    Private m_nPreferenceID As Int32
    Private m_szValue As String
    Private m_nValue As Int32
    Private m_decValue As Decimal
#End Region
    ''' <summary>
    ''' TPPPreferences.LoadDataObject uses this when it has no object to reuse and then fills the
    ''' fields through LoadValues.
    ''' </summary>
    Friend Sub New()
    End Sub
    Friend Sub New(ByVal PreferenceID As Int32, ByVal TournamentID As Int32, ByVal TournamentRoundID As Int32, ByVal FormName As String, ByVal ControlName As String, ByVal GroupName As String, ByVal PropertyName As String, ByVal ValueString As String, ByVal ValueInteger As Int32, ByVal ValueDecimal As Decimal)
        LoadValues(PreferenceID, TournamentID, TournamentRoundID, FormName, ControlName, GroupName, PropertyName, ValueString, ValueInteger, ValueDecimal)
    End Sub
    ''' <summary>
    ''' Overwrites every field in one step. A new preference passes 0 as PreferenceID, and
    ''' TPPPreferences.Update replaces that with the value the stored procedure returns.
    ''' </summary>
    Friend Sub LoadValues(ByVal PreferenceID As Int32, ByVal TournamentID As Int32, ByVal TournamentRoundID As Int32, ByVal FormName As String, ByVal ControlName As String, ByVal GroupName As String, ByVal PropertyName As String, ByVal ValueString As String, ByVal ValueInteger As Int32, ByVal ValueDecimal As Decimal)
        m_nPreferenceID = PreferenceID
        m_nTournamentID = TournamentID
        m_nTournamentRoundID = TournamentRoundID
        m_szFormName = FormName
        m_szControlName = ControlName
        m_szGroupName = GroupName
        m_szProperty = PropertyName
        m_szValue = ValueString
        m_nValue = ValueInteger
        m_decValue = ValueDecimal
    End Sub

#Region "Properties"
    Public Property FormName() As String
        Get
            Return m_szFormName
        End Get
        Set(ByVal Value As String)
            m_szFormName = Value
        End Set
    End Property
    Public Property ControlName() As String
        Get
            Return m_szControlName
        End Get
        Set(ByVal Value As String)
            m_szControlName = Value
        End Set
    End Property
    Public Property PropertyName() As String
        Get
            Return m_szProperty
        End Get
        Set(ByVal Value As String)
            m_szProperty = Value
        End Set
    End Property
    Public Property GroupName() As String
        Get
            Return m_szGroupName
        End Get
        Set(ByVal Value As String)
            m_szGroupName = Value
        End Set
    End Property
    ''' <summary>
    ''' A value of 0 means no tournament. Update sends 0 as a database NULL, and loading turns NULL
    ''' back into 0; the round ID is handled the same way.
    ''' </summary>
    Public Property TournamentID() As Int32
        Get
            TournamentID = m_nTournamentID
        End Get
        Set(ByVal Value As Int32)
            m_nTournamentID = Value
        End Set
    End Property
    Public Property TournamentRoundID() As Int32
        Get
            TournamentRoundID = m_nTournamentRoundID
        End Get
        Set(ByVal Value As Int32)
            m_nTournamentRoundID = Value
        End Set
    End Property
    ''' <summary>
    ''' Shares m_nPreferenceID with PreferenceID. It is writable only inside the assembly so that
    ''' Update can record the key returned from the database.
    ''' </summary>
    Friend Property ID() As Int32
        Get
            ID = m_nPreferenceID
        End Get
        Set(ByVal Value As Int32)
            m_nPreferenceID = Value
        End Set
    End Property

    Public ReadOnly Property PreferenceID() As Int32
        Get
            PreferenceID = m_nPreferenceID
        End Get
    End Property

    Public Property ValueString() As String
        Get
            ValueString = m_szValue
        End Get
        Set(ByVal Value As String)
            m_szValue = Value
        End Set
    End Property
    Public Property ValueInteger() As Int32
        Get
            ValueInteger = m_nValue
        End Get
        Set(ByVal Value As Int32)
            m_nValue = Value
        End Set
    End Property
    Public Property ValueDecimal() As Decimal
        Get
            ValueDecimal = m_decValue
        End Get
        Set(ByVal Value As Decimal)
            m_decValue = Value
        End Set
    End Property
#End Region

End Class
