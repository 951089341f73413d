' Wraps rows from the CALSAVIA business layer as read-only club and club-service records, and
' defines the enums used with them. The shared list functions pass the interface and a
' business-layer type name to HelperFunctions and get back a DataTable. Each row of that table can
' then be turned into an object through Load, which creates the instance with its Friend
' constructor and fills it through LoadFromDataRow. Club rows must contain every field that
' ClubInformation reads, while a service row may leave out any field and gets a default for it
' instead. System.ComponentModel is imported for the Description attributes that give the enum
' members their display text.
Imports System.ComponentModel

''' <summary>
''' The properties are read-only and the fields are set only by LoadFromDataRow, which is public, so
''' calling it again on an existing instance overwrites the values it held before.
''' </summary>
Public Class ClubInformation
    Private m_nClubNumber As Integer
    Private m_nAssociationNumber As Integer
    Private m_nID As Integer
    Private m_szClubName As String
    Private m_szAssociationName As String
    Private m_szClubNameShort As String
    ''' <summary>
    ''' New Date(0) is DateTime.MinValue (zero ticks). It is the value kept in both season fields
    ''' whenever FullSeason is true.
    ''' </summary>
    Private m_dtSeasonBegin As Date = New Date(0)
    Private m_dtSeasonEnd As Date = New Date(0)
    Private m_bFullSeason As Boolean = False

    ''' <summary>
    ''' These names are the column names LoadFromDataRow indexes, so they must match the columns of
    ''' the listing table.
    ''' </summary>
    Public Const FieldClubID As String = "ClubID"
    Public Const FieldClubNumber As String = "ClubNumber"
    Public Const FieldClubName As String = "Name"
    Public Const FieldAssociationNumber As String = "AssociationNumber"
    Public Const FieldAssociationName As String = "AssociationName"
    Public Const FieldSeasonBegin As String = "SeasonBegin"
    Public Const FieldSeasonEnd As String = "SeasonEnd"
    Public Const FieldFullSeason As String = "FullSeason"
    Public Const FieldNameShort As String = "NameShort"

    ''' <summary>
    ''' Because the constructor is Friend, code outside this assembly can get instances only through
    ''' Load.
    ''' </summary>
    Friend Sub New()

    End Sub

    ''' <summary>
    ''' When this is true, SeasonBegin and SeasonEnd both return New Date(0) instead of values from
    ''' the row.
    ''' </summary>
    Public ReadOnly Property FullSeason() As Boolean
        Get
            Return (m_bFullSeason)
        End Get
    End Property

    Public ReadOnly Property SeasonBegin() As Date
        Get
            Return (m_dtSeasonBegin)
        End Get
    End Property

    Public ReadOnly Property SeasonEnd() As Date
        Get
            Return (m_dtSeasonEnd)
        End Get
    End Property

    Public ReadOnly Property ID() As Integer
        Get
            Return (m_nID)
        End Get
    End Property

    Public ReadOnly Property ClubNumber() As Integer
        Get
            Return (m_nClubNumber)
        End Get
    End Property

    Public ReadOnly Property AssociationNumber() As Integer
        Get
            Return (m_nAssociationNumber)
        End Get
    End Property

    Public ReadOnly Property ClubName() As String
        Get
            Return (m_szClubName)
        End Get
    End Property

    Public ReadOnly Property ClubNameShort() As String
        Get
            Return (m_szClubNameShort)
        End Get
    End Property

    Public ReadOnly Property AssociationName() As String
        Get
            Return (m_szAssociationName)
        End Get
    End Property

    ''' <summary>
    ''' AndAlso keeps LoadedOK from being read on Nothing. When either check fails, ClubList is
    ''' never assigned, so it returns Nothing. Nothing is passed as the listing argument list,
    ''' unlike ServiceList, which passes filter values.
    ''' </summary>
    Public Shared Function ClubList(ByVal objInterface As CALSAVIA2005Interface) As DataTable
        If (Not objInterface Is Nothing AndAlso objInterface.LoadedOK) Then
            ClubList = HelperFunctions.GetDataTableFromListing(HelperFunctions.GetListingObject(objInterface, "GARMEREX.CALSAVIA.BusinessLayer.CClub", Nothing))
        End If
    End Function

    ''' <summary>
    ''' Example: nAssoc 7 and nClub 42 give "07-042". Numbers wider than the padding print in full,
    ''' so club 1234 gives "07-1234", and a negative value keeps its sign, so -5 with "00" gives
    ''' "-05".
    ''' </summary>
    Public Shared Function BuildClubNumberDisplay(ByVal nAssoc As Integer, ByVal nClub As Integer) As String

        BuildClubNumberDisplay = String.Format("{0}-{1}", nAssoc.ToString("00"), nClub.ToString("000"))
    End Function

    ''' <summary>
    ''' An exception from LoadFromDataRow propagates out of Load, so Load never returns a
    ''' half-filled object.
    ''' </summary>
    Public Shared Function Load(ByVal dr As DataRow) As ClubInformation
        Dim ci As New ClubInformation()

        ci.LoadFromDataRow(dr)

        Load = ci
    End Function

    ''' <summary>
    ''' Every column is required here. Indexing a missing column throws, and DBNull in an integer,
    ''' boolean or date column makes Convert throw InvalidCastException, while string columns
    ''' holding DBNull become "". Fields are assigned in order, so a failure partway through a
    ''' direct call leaves the earlier fields already overwritten.
    ''' </summary>
    Public Sub LoadFromDataRow(ByVal dr As DataRow)
        m_nID = Convert.ToInt32(dr(FieldClubID))
        m_nClubNumber = Convert.ToInt32(dr(FieldClubNumber))
        m_szClubName = dr(FieldClubName).ToString()
        m_nAssociationNumber = Convert.ToInt32(dr(FieldAssociationNumber))
        m_szAssociationName = dr(FieldAssociationName).ToString()
        m_bFullSeason = Convert.ToBoolean(dr(FieldFullSeason))
        ' The season columns are read only when FullSeason is false, so they may hold nulls on
        ' full-season rows. Otherwise both must convert to dates.
        If (m_bFullSeason) Then
            m_dtSeasonBegin = New Date(0)
            m_dtSeasonEnd = New Date(0)
        Else
            m_dtSeasonBegin = Convert.ToDateTime(dr(FieldSeasonBegin))
            m_dtSeasonEnd = Convert.ToDateTime(dr(FieldSeasonEnd))
        End If
        m_szClubNameShort = dr(FieldNameShort).ToString()
    End Sub

End Class

''' <summary>
''' Unlike ClubInformation, each column is optional. Every field except the gender gets a fixed
''' default when its column is absent.
''' </summary>
Public Class ClubServiceInformation
    Private m_szName As String
    Private m_szChair As String
    Private m_szPassword As String
    Private m_szClubName As String
    Private m_szMemberTypeList As String
    Private m_chrMemberTypeDefault As Char
    ''' <summary>
    ''' If the row has no Gender column, this field is not touched. A new instance therefore keeps 0
    ''' (Male), and a reused one keeps its previous gender.
    ''' </summary>
    Private m_nGender As CALSAVIAGender
    Private m_nHoles As Integer
    Private m_nClubServiceID As Integer
    Private m_nServiceNumber As Integer
    Private m_nMenTeeID As Integer
    Private m_nWomenTeeID As Integer
    Private m_nWomenSide As CALSAVIASide
    Private m_nMenSide As CALSAVIASide
    Private m_decMenLimit As Decimal
    Private m_decWomenLimit As Decimal
    Private m_nClubID As Integer
    Private m_nClubNumber As Integer
    Private m_nAssociationNumber As Integer

    Public Const FieldClubServiceID As String = "ClubServiceID"
    Public Const FieldClubID As String = "ClubID"
    Public Const FieldName As String = "Name"
    Public Const FieldHandicapChairman As String = "HandicapChairman"
    Public Const FieldPassword As String = "Password"
    Public Const FieldGender As String = "Gender"
    Public Const FieldHoles As String = "Holes"
    Public Const FieldServiceNumber As String = "ServiceNumber"
    Public Const FieldMenIndexLimit As String = "MenIndexLimit"
    Public Const FieldMenTeeID As String = "MenTeeID"
    Public Const FieldMenSide As String = "MenSide"
    Public Const FieldWomenIndexLimit As String = "WomenIndexLimit"
    Public Const FieldWomenTeeID As String = "WomenTeeID"
    Public Const FieldWomenSide As String = "WomenSide"
    Public Const FieldClubNumber As String = "ClubNumber"
    Public Const FieldAssociationNumber As String = "AssociationNumber"
    Public Const FieldClubName As String = "ClubName"
    Public Const FieldMemberTypeDefault As String = "MemberTypeDefault"

    Friend Sub New()

    End Sub

    Public ReadOnly Property ClubServiceID() As Integer
        Get
            Return (m_nClubServiceID)
        End Get
    End Property

    ''' <summary>
    ''' The service number is zero-padded to two digits, for example 3 becomes "03" and 12 stays
    ''' "12".
    ''' </summary>
    Public ReadOnly Property ServiceNumberDisplay() As String
        Get
            Return (m_nServiceNumber.ToString("00"))
        End Get
    End Property

    Public ReadOnly Property ClubName() As String
        Get
            Return (m_szClubName)
        End Get
    End Property

    Public ReadOnly Property ClubNumber() As Integer
        Get
            Return (m_nClubNumber)
        End Get
    End Property

    Public ReadOnly Property AssociationNumber() As Integer
        Get
            Return (m_nAssociationNumber)
        End Get
    End Property

    Public ReadOnly Property MemberTypeDefault() As Char
        Get
            Return (m_chrMemberTypeDefault)
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return (m_szName)
        End Get
    End Property

    Public ReadOnly Property HandicapChairman() As String
        Get
            Return (m_szChair)
        End Get
    End Property

    Public ReadOnly Property Password() As String
        Get
            Return (m_szPassword)
        End Get
    End Property

    Public ReadOnly Property Gender() As CALSAVIAGender
        Get
            Return (m_nGender)
        End Get
    End Property

    Public ReadOnly Property Holes() As Integer
        Get
            Return (m_nHoles)
        End Get
    End Property

    Public ReadOnly Property ServiceNumber() As Integer
        Get
            Return (m_nServiceNumber)
        End Get
    End Property

    Public ReadOnly Property WomenSide() As CALSAVIASide
        Get
            Return (m_nWomenSide)
        End Get
    End Property

    Public ReadOnly Property WomenTeeID() As Integer
        Get
            Return (m_nWomenTeeID)
        End Get
    End Property

    Public ReadOnly Property WomenIndexLimit() As Decimal
        Get
            Return (m_decWomenLimit)
        End Get
    End Property

    Public ReadOnly Property MenSide() As CALSAVIASide
        Get
            Return (m_nMenSide)
        End Get
    End Property

    Public ReadOnly Property MenTeeID() As Integer
        Get
            Return (m_nMenTeeID)
        End Get
    End Property

    Public ReadOnly Property MenIndexLimit() As Decimal
        Get
            Return (m_decMenLimit)
        End Get
    End Property

    Public ReadOnly Property ClubID() As Integer
        Get
            Return (m_nClubID)
        End Get
    End Property

    ''' <summary>
    ''' Gender is passed by its member name and resolved against CALSAVIAGender in
    ''' GARMEREX.CALSAVIA.Infrastructure, so renaming a member here breaks that lookup. With no filter
    ''' given, ClubID 0 and Gender.Unknown are passed on unchanged. Returns Nothing when the
    ''' interface is missing or not loaded.
    ''' </summary>
    Public Shared Function ServiceList(ByVal objInterface As CALSAVIA2005Interface, Optional ByVal ClubID As Integer = 0, Optional ByVal Gender As CALSAVIAGender = CALSAVIAGender.Unknown) As DataTable
        If (Not objInterface Is Nothing AndAlso objInterface.LoadedOK) Then
            ' The listing arguments are ClubID and then the gender. The gender is mapped from this
            ' assembly's enum to the Infrastructure enum by member name, using
            ' objInterface.AssemblyGeneric.
            ServiceList = HelperFunctions.GetDataTableFromListing(HelperFunctions.GetListingObject(objInterface, "GARMEREX.CALSAVIA.BusinessLayer.CClubService", New Object() {ClubID, HelperFunctions.GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIAGender", Gender.ToString)}))
        End If
    End Function

    Public Shared Function Load(ByVal dr As DataRow) As ClubServiceInformation
        Dim cs As ClubServiceInformation = New ClubServiceInformation()

        cs.LoadFromDataRow(dr)
        Load = cs
    End Function

    ''' <summary>
    ''' Each column is read only when CheckFieldExists returns True for it. Otherwise the field gets
    ''' the default in the Else branch. A column that is present but holds DBNull still makes the
    ''' numeric conversions throw.
    ''' </summary>
    Public Sub LoadFromDataRow(ByVal dr As DataRow)
        If (CheckFieldExists(dr, FieldGender)) Then
            ' The comparison ignores case, so "M" or "m" gives Male. Any other value, including ""
            ' or "F", gives Female, so this method never sets Unknown.
            If (String.Compare(dr(FieldGender).ToString, "M", True) = 0) Then
                m_nGender = CALSAVIAGender.Male
            Else
                m_nGender = CALSAVIAGender.Female
            End If
        End If
        If (CheckFieldExists(dr, FieldName)) Then
            m_szName = dr(FieldName).ToString
        Else
            m_szName = Nothing
        End If
        If (CheckFieldExists(dr, FieldHandicapChairman)) Then
            m_szChair = dr(FieldHandicapChairman).ToString
        Else
            m_szChair = Nothing
        End If
        If (CheckFieldExists(dr, FieldPassword)) Then
            m_szPassword = dr(FieldPassword).ToString
        Else
            m_szPassword = Nothing
        End If
        If (CheckFieldExists(dr, FieldHoles)) Then
            m_nHoles = Convert.ToInt32(dr(FieldHoles))
        Else
            ' When the column is absent, the service defaults to 18 holes.
            m_nHoles = 18
        End If
        If (CheckFieldExists(dr, FieldServiceNumber)) Then
            m_nServiceNumber = Convert.ToInt32(dr(FieldServiceNumber))
        Else
            m_nServiceNumber = 0
        End If
        If (CheckFieldExists(dr, FieldMenTeeID)) Then
            m_nMenTeeID = Convert.ToInt32(dr(FieldMenTeeID))
        Else
            m_nMenTeeID = 0
        End If
        If (CheckFieldExists(dr, FieldMenSide)) Then
            ' The enum cast does not check the range, so an integer other than 0, 1 or 2 is kept
            ' and matches no CALSAVIASide member.
            m_nMenSide = CType(dr(FieldMenSide), CALSAVIASide)
        Else
            ' Side18 is the default for both the men's and the women's side when their columns are
            ' absent.
            m_nMenSide = CALSAVIASide.Side18
        End If
        If (CheckFieldExists(dr, FieldMenIndexLimit)) Then
            m_decMenLimit = Convert.ToDecimal(dr(FieldMenIndexLimit))
        Else
            ' When the limit column is absent, 999 is stored, the same default as for
            ' WomenIndexLimit.
            m_decMenLimit = 999
        End If
        If (CheckFieldExists(dr, FieldWomenTeeID)) Then
            m_nWomenTeeID = Convert.ToInt32(dr(FieldWomenTeeID))
        Else
            m_nWomenTeeID = 0
        End If
        If (CheckFieldExists(dr, FieldWomenSide)) Then
            ' Like MenSide, this cast keeps any integer, even one outside the CALSAVIASide values.
            m_nWomenSide = CType(dr(FieldWomenSide), CALSAVIASide)
        Else
            m_nWomenSide = CALSAVIASide.Side18
        End If
        If (CheckFieldExists(dr, FieldWomenIndexLimit)) Then
            m_decWomenLimit = Convert.ToDecimal(dr(FieldWomenIndexLimit))
        Else
            m_decWomenLimit = 999
        End If
        If (CheckFieldExists(dr, FieldClubID)) Then
            m_nClubID = Convert.ToInt32(dr(FieldClubID))
        Else
            m_nClubID = 0
        End If
        If (CheckFieldExists(dr, FieldClubServiceID)) Then
            m_nClubServiceID = Convert.ToInt32(dr(FieldClubServiceID))
        Else
            m_nClubServiceID = 0
        End If
        If (CheckFieldExists(dr, FieldClubName)) Then
            m_szClubName = dr(FieldClubName).ToString
        Else
            m_szClubName = Nothing
        End If
        If (CheckFieldExists(dr, FieldClubNumber)) Then
            m_nClubNumber = Convert.ToInt32(dr(FieldClubNumber))
        Else
            m_nClubNumber = 0
        End If
        If (CheckFieldExists(dr, FieldAssociationNumber)) Then
            m_nAssociationNumber = Convert.ToInt32(dr(FieldAssociationNumber))
        Else
            m_nAssociationNumber = 0
        End If
        If (CheckFieldExists(dr, FieldMemberTypeDefault)) Then
            ' Convert.ToChar on a string needs exactly one character, so a longer or empty string
            ' throws FormatException. When the column is absent, "R" is stored.
            m_chrMemberTypeDefault = Convert.ToChar(dr(FieldMemberTypeDefault))
        Else
            m_chrMemberTypeDefault = "R"c
        End If
    End Sub
End Class

Public Enum CourseMode
    Selected
    SelectedArea
    SelectedAndSelectedArea
    AllTees
End Enum

''' <summary>
''' Member names must match CALSAVIAGender in GARMEREX.CALSAVIA.Infrastructure, because ServiceList sends them
''' by name. Unknown is described as "Both".
''' </summary>
Public Enum CALSAVIAGender
    <Description("Male")> Male = 0
    <Description("Female")> Female = 1
    <Description("Both")> Unknown = 2
End Enum

''' <summary>
''' Each member has an explicit number, so reordering the members does not change what a stored
''' integer means.
''' </summary>
Public Enum CALSAVIAScoreType
    <Description("Home")> Home = 0
    <Description("Away")> Away = 1
    <Description("Tournament")> Tournament = 2
    <Description("Penalty")> Penalty = 3
    <Description("Combined")> Combined = 4
End Enum

''' <summary>
''' The stored MenSide and WomenSide integers are cast straight to these values: 0 means the full
''' eighteen, 1 the front nine and 2 the back nine.
''' </summary>
Public Enum CALSAVIASide
    <Description("18")> Side18 = 0
    <Description("Front Nine")> SideFront9 = 1
    <Description("Back Nine")> SideBack9 = 2
End Enum
