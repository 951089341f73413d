' Builds read-only player records and player listings from an assembly that is loaded separately,
' reaching its business and database types only by reflection through a CALSAVIA2005Interface. The
' shared LoadBy* functions fetch one player object plus two handicap index listings (type 0 for
' current, 1 for next), and LoadPlayer hands them to the instance Load, which copies properties by
' name and formats each index through SetIndexValues. PlayerList does the same for many players at
' once, filling a DataTable whose columns come from BuildDataTable, and LoadFromDataRow reads such
' a row back into an instance. The Field constants are shared between these paths: they are column
' names in that table and, in Load, property names on the reflected player. The three BuildName*
' functions are independent string helpers.
Imports System.Data.SqlClient
Imports ADONETHelper

Public Class PlayerInformation
    ''' <summary>
    ''' Friend, so code outside this assembly gets instances only from the shared loaders. Each
    ''' index starts at its null marker, gender at Male, birthdate at zero ticks (DateTime.MinValue)
    ''' and holes at 18. LoadFromDataRow falls back to these same values for missing columns, and
    ''' Load keeps them for the trend fields and for any raw index or total differential the listing
    ''' leaves null.
    ''' </summary>
    Friend Sub New()
        m_decIndexCurrent = CALSAVIA2005Interface.HandicapIndexNull
        m_decTDCurrent = CALSAVIA2005Interface.TotalDifferentialNull
        m_decIndexTrend = CALSAVIA2005Interface.HandicapIndexNull
        m_decTDTrend = CALSAVIA2005Interface.TotalDifferentialNull
        m_decIndexNext = CALSAVIA2005Interface.HandicapIndexNull
        m_decTDNext = CALSAVIA2005Interface.TotalDifferentialNull
        m_nGender = CALSAVIAGender.Male
        m_dtBirthdate = New DateTime(0)
        m_nHoles = 18
    End Sub
    Private m_szAddress1 As String
    Private m_szAddress2 As String
    Private m_szCity As String
    Private m_szState As String
    Private m_szZip As String
    Private m_szEmail As String
    Private m_szFirstName As String
    Private m_szMiddleName As String
    Private m_szLastName As String
    Private m_szPrefix As String
    Private m_szSuffix As String
    Private m_szOptional1 As String
    Private m_szOptional2 As String
    Private m_szOptional3 As String
    Private m_szOptional4 As String
    Private m_szIGNNumber As String
    ''' <summary>
    ''' Index data comes in current/next/trend sets: suffix text, display text, raw decimal and
    ''' total differential.
    ''' </summary>
    Private m_szIndexCurrentSuffix As String
    Private m_szIndexNextSuffix As String
    Private m_szIndexTrendSuffix As String
    Private m_szIndexCurrent As String
    Private m_szIndexNext As String
    Private m_szIndexTrend As String
    Private m_dtBirthdate As DateTime
    Private m_nGender As CALSAVIAGender
    ''' <summary>
    ''' Set only by Load, from the Number property of the associated CIGN object. It stays at its
    ''' prior value, zero for a new instance, when the player has no positive IGNID.
    ''' </summary>
    Private m_nIGNAssociation As Integer
    Private m_nGARMEREX As Integer
    Private m_nHoles As Integer
    Private m_nLocal As Integer
    Private m_nID As Integer
    ''' <summary>
    ''' Raw index and total differential values. Absence is marked with HandicapIndexNull or
    ''' TotalDifferentialNull, never left at the Decimal default.
    ''' </summary>
    Private m_decIndexCurrent As Decimal
    Private m_decIndexNext As Decimal
    Private m_decIndexTrend As Decimal
    Private m_decTDCurrent As Decimal
    Private m_decTDNext As Decimal
    Private m_decTDTrend As Decimal

    ''' <summary>
    ''' These names serve as column names in BuildDataTable and PlayerList rows and as the columns
    ''' LoadFromDataRow looks for. Most also serve as property names that Load reads by reflection,
    ''' so renaming one changes which property is looked up on the player object.
    ''' </summary>
    Public Const FieldAddress1 As String = "Address1"
    Public Const FieldAddress2 As String = "Address2"
    Public Const FieldCity As String = "City"
    Public Const FieldState As String = "State"
    Public Const FieldZip As String = "Zip"
    Public Const FieldFirstName As String = "FirstName"
    Public Const FieldMiddleName As String = "MiddleName"
    Public Const FieldLastName As String = "LastName"
    Public Const FieldPrefix As String = "Prefix"
    Public Const FieldSuffix As String = "Suffix"
    Public Const FieldBirthDate As String = "BirthDate"
    Public Const FieldGender As String = "Gender"
    Public Const FieldGARMEREXNumber As String = "GARMEREXNumber"
    Public Const FieldHoles As String = "Holes"
    Public Const FieldLocalNumber As String = "LocalNumber"
    Public Const FieldID As String = "ID"

    ''' <summary>
    ''' Display text of each index: the result of GetHandicapIndexDisplay with its last argument
    ''' False.
    ''' </summary>
    Public Const FieldIndexCurrent As String = "IndexCurrent"
    Public Const FieldIndexNext As String = "IndexNext"
    Public Const FieldIndexTrend As String = "IndexTrend"

    ''' <summary>
    ''' Unformatted decimal index. List rows hold DBNull here when no index row matched the player.
    ''' </summary>
    Public Const FieldIndexCurrentRaw As String = "IndexCurrentRaw"
    Public Const FieldIndexNextRaw As String = "IndexNextRaw"
    Public Const FieldIndexTrendRaw As String = "IndexTrendRaw"

    ''' <summary>
    ''' Holds the result of GetHandicapIndexDisplay with its last argument True.
    ''' </summary>
    Public Const FieldIndexCurrentSuffix As String = "IndexCurrentSuffix"
    Public Const FieldIndexNextSuffix As String = "IndexNextSuffix"
    Public Const FieldIndexTrendSuffix As String = "IndexTrendSuffix"

    ''' <summary>
    ''' Total differential copied unchanged from the index listing, or DBNull when the player has
    ''' none.
    ''' </summary>
    Public Const FieldTotalDiffCurrent As String = "TotalDiffCurrent"
    Public Const FieldTotalDiffNext As String = "TotalDiffNext"
    Public Const FieldTotalDiffTrend As String = "TotalDiffTrend"
    Public Const FieldEmail As String = "Email"
    Public Const FieldOptional1 As String = "OptionalField1"
    Public Const FieldOptional2 As String = "OptionalField2"
    Public Const FieldOptional3 As String = "OptionalField3"
    Public Const FieldOptional4 As String = "OptionalField4"

    ''' <summary>
    ''' Load fills the four optional values from the indexed OptionalField property at positions 0
    ''' to 3.
    ''' </summary>
    Public ReadOnly Property Optional1() As String
        Get
            Return m_szOptional1
        End Get
    End Property
    Public ReadOnly Property Optional2() As String
        Get
            Return m_szOptional2
        End Get
    End Property
    Public ReadOnly Property Optional3() As String
        Get
            Return m_szOptional3
        End Get
    End Property
    Public ReadOnly Property Optional4() As String
        Get
            Return m_szOptional4
        End Get
    End Property

    ''' <summary>
    ''' Set only by Load, from the player's IGNNumber property.
    ''' </summary>
    Public ReadOnly Property IGNNumber() As String
        Get
            Return m_szIGNNumber
        End Get
    End Property
    Public ReadOnly Property IGNAssociation() As Integer
        Get
            Return m_nIGNAssociation
        End Get
    End Property
    Public ReadOnly Property Email() As String
        Get
            Return m_szEmail
        End Get
    End Property
    Public ReadOnly Property Address1() As String
        Get
            Return m_szAddress1
        End Get
    End Property

    Public ReadOnly Property Address2() As String
        Get
            Return m_szAddress2
        End Get
    End Property

    Public ReadOnly Property City() As String
        Get
            Return m_szCity
        End Get
    End Property

    Public ReadOnly Property State() As String
        Get
            Return m_szState
        End Get
    End Property

    Public ReadOnly Property Zip() As String
        Get
            Return m_szZip
        End Get
    End Property

    Public ReadOnly Property FirstName() As String
        Get
            Return m_szFirstName
        End Get
    End Property

    Public ReadOnly Property MiddleName() As String
        Get
            Return m_szMiddleName
        End Get
    End Property

    Public ReadOnly Property LastName() As String
        Get
            Return m_szLastName
        End Get
    End Property

    Public ReadOnly Property Prefix() As String
        Get
            Return m_szPrefix
        End Get
    End Property

    Public ReadOnly Property Suffix() As String
        Get
            Return m_szSuffix
        End Get
    End Property

    ''' <summary>
    ''' DateTime.MinValue (zero ticks) when no birthdate column was present.
    ''' </summary>
    Public ReadOnly Property BirthDate() As DateTime
        Get
            Return m_dtBirthdate
        End Get
    End Property

    Public ReadOnly Property Gender() As CALSAVIAGender
        Get
            Return m_nGender
        End Get
    End Property

    Public ReadOnly Property GARMEREXNumber() As Integer
        Get
            Return m_nGARMEREX
        End Get
    End Property

    ''' <summary>
    ''' Passed to GetHandicapIndexDisplay whenever index text is built for this player.
    ''' </summary>
    Public ReadOnly Property Holes() As Integer
        Get
            Return m_nHoles
        End Get
    End Property

    Public ReadOnly Property LocalNumber() As Integer
        Get
            Return m_nLocal
        End Get
    End Property

    ''' <summary>
    ''' The player's record ID: RecordID on the business object, PlayerID in the listings. Index
    ''' rows are matched on this value.
    ''' </summary>
    Public ReadOnly Property ID() As Integer
        Get
            Return m_nID
        End Get
    End Property

    Public ReadOnly Property IndexCurrent() As String
        Get
            Return m_szIndexCurrent
        End Get
    End Property
    ''' <summary>
    ''' Equals HandicapIndexNull when no index was found.
    ''' </summary>
    Public ReadOnly Property IndexCurrentRaw() As Decimal
        Get
            Return m_decIndexCurrent
        End Get
    End Property
    Public ReadOnly Property IndexCurrentSuffix() As String
        Get
            Return m_szIndexCurrentSuffix
        End Get
    End Property
    Public ReadOnly Property TotalDiffCurrent() As Decimal
        Get
            Return m_decTDCurrent
        End Get
    End Property


    Public ReadOnly Property IndexNext() As String
        Get
            Return m_szIndexNext
        End Get
    End Property
    Public ReadOnly Property IndexNextRaw() As Decimal
        Get
            Return m_decIndexNext
        End Get
    End Property
    Public ReadOnly Property IndexNextSuffix() As String
        Get
            Return m_szIndexNextSuffix
        End Get
    End Property
    Public ReadOnly Property TotalDiffNext() As Decimal
        Get
            Return m_decTDNext
        End Get
    End Property


    ''' <summary>
    ''' Filled only by LoadFromDataRow. Load leaves the trend values at their constructor defaults.
    ''' </summary>
    Public ReadOnly Property IndexTrend() As String
        Get
            Return m_szIndexTrend
        End Get
    End Property
    Public ReadOnly Property IndexTrendRaw() As Decimal
        Get
            Return m_decIndexTrend
        End Get
    End Property
    Public ReadOnly Property IndexTrendSuffix() As String
        Get
            Return m_szIndexTrendSuffix
        End Get
    End Property
    Public ReadOnly Property TotalDiffTrend() As Decimal
        Get
            Return m_decTDTrend
        End Get
    End Property
    ''' <summary>
    ''' Shared wrapper that creates an instance and fills it from a row, typically one produced by
    ''' PlayerList. A Nothing row yields an instance holding only constructor defaults.
    ''' </summary>
    Public Shared Function Load(ByVal dr As DataRow) As PlayerInformation
        Dim _l As New PlayerInformation
        _l.LoadFromDataRow(dr)
        Return _l
    End Function

    ''' <summary>
    ''' Each value is read only when CheckFieldExists reports its column; otherwise the value is
    ''' reset to its default. A row from a different table shape therefore fills what it can. A
    ''' present column holding DBNull gives an empty string for text values but makes the Convert
    ''' calls throw.
    ''' </summary>
    Public Sub LoadFromDataRow(ByVal dr As DataRow)
        ' Returning here leaves every field as it was, which for a fresh instance means the
        ' constructor defaults.
        If dr Is Nothing Then Exit Sub

        If CheckFieldExists(dr, FieldAddress1) Then
            m_szAddress1 = dr(FieldAddress1).ToString
        Else
            m_szAddress1 = Nothing
        End If

        If CheckFieldExists(dr, FieldAddress2) Then
            m_szAddress2 = dr(FieldAddress2).ToString
        Else
            m_szAddress2 = Nothing
        End If

        If CheckFieldExists(dr, FieldCity) Then
            m_szCity = dr(FieldCity).ToString
        Else
            m_szCity = Nothing
        End If

        If CheckFieldExists(dr, FieldState) Then
            m_szState = dr(FieldState).ToString
        Else
            m_szState = Nothing
        End If

        If CheckFieldExists(dr, FieldZip) Then
            m_szZip = dr(FieldZip).ToString
        Else
            m_szZip = Nothing
        End If

        If CheckFieldExists(dr, FieldFirstName) Then
            m_szFirstName = dr(FieldFirstName).ToString
        Else
            m_szFirstName = Nothing
        End If

        If CheckFieldExists(dr, FieldMiddleName) Then
            m_szMiddleName = dr(FieldMiddleName).ToString
        Else
            m_szMiddleName = Nothing
        End If

        If CheckFieldExists(dr, FieldLastName) Then
            m_szLastName = dr(FieldLastName).ToString
        Else
            m_szLastName = Nothing
        End If

        If CheckFieldExists(dr, FieldPrefix) Then
            m_szPrefix = dr(FieldPrefix).ToString
        Else
            m_szPrefix = Nothing
        End If

        If CheckFieldExists(dr, FieldSuffix) Then
            m_szSuffix = dr(FieldSuffix).ToString
        Else
            m_szSuffix = Nothing
        End If

        ' Convert.ToDateTime throws on DBNull, so a present but empty BirthDate column fails here.
        ' PlayerList leaves that column DBNull when the source has no birthdate.
        If CheckFieldExists(dr, FieldBirthDate) Then
            m_dtBirthdate = Convert.ToDateTime(dr(FieldBirthDate))
        Else
            m_dtBirthdate = New DateTime(0)
        End If

        ' Only "M", in any case, gives Male; every other value, including an empty string, gives
        ' Female. If the column is absent the gender is not reset and keeps its previous value.
        If CheckFieldExists(dr, FieldGender) Then
            If String.Compare(dr(FieldGender).ToString, "M", True) = 0 Then
                m_nGender = CALSAVIAGender.Male
            Else
                m_nGender = CALSAVIAGender.Female
            End If
        End If

        If CheckFieldExists(dr, FieldGARMEREXNumber) Then
            m_nGARMEREX = Convert.ToInt32(dr(FieldGARMEREXNumber))
        Else
            m_nGARMEREX = 0
        End If

        ' A missing Holes column falls back to 18, matching the constructor.
        If CheckFieldExists(dr, FieldHoles) Then
            m_nHoles = Convert.ToInt32(dr(FieldHoles))
        Else
            m_nHoles = 18
        End If

        If CheckFieldExists(dr, FieldLocalNumber) Then
            m_nLocal = Convert.ToInt32(dr(FieldLocalNumber))
        Else
            m_nLocal = 0
        End If

        If CheckFieldExists(dr, FieldID) Then
            m_nID = Convert.ToInt32(dr(FieldID))
        Else
            m_nID = 0
        End If

        ' Display strings are taken as stored. They are not rebuilt from the raw values.
        If CheckFieldExists(dr, FieldIndexCurrent) Then
            m_szIndexCurrent = dr(FieldIndexCurrent).ToString
        Else
            m_szIndexCurrent = Nothing
        End If

        If CheckFieldExists(dr, FieldIndexNext) Then
            m_szIndexNext = dr(FieldIndexNext).ToString
        Else
            m_szIndexNext = Nothing
        End If


        If CheckFieldExists(dr, FieldIndexTrend) Then
            m_szIndexTrend = dr(FieldIndexTrend).ToString
        Else
            m_szIndexTrend = Nothing
        End If

        ' Missing raw columns reset to HandicapIndexNull; a present DBNull makes Convert.ToDecimal
        ' throw.
        If CheckFieldExists(dr, FieldIndexCurrentRaw) Then
            m_decIndexCurrent = Convert.ToDecimal(dr(FieldIndexCurrentRaw))
        Else
            m_decIndexCurrent = CALSAVIA2005Interface.HandicapIndexNull
        End If

        If CheckFieldExists(dr, FieldIndexNextRaw) Then
            m_decIndexNext = Convert.ToDecimal(dr(FieldIndexNextRaw))
        Else
            m_decIndexNext = CALSAVIA2005Interface.HandicapIndexNull
        End If


        If CheckFieldExists(dr, FieldIndexTrendRaw) Then
            m_decIndexTrend = Convert.ToDecimal(dr(FieldIndexTrendRaw))
        Else
            m_decIndexTrend = CALSAVIA2005Interface.HandicapIndexNull
        End If


        If CheckFieldExists(dr, FieldIndexCurrentSuffix) Then
            m_szIndexCurrentSuffix = dr(FieldIndexCurrentSuffix).ToString
        Else
            m_szIndexCurrentSuffix = Nothing
        End If

        If CheckFieldExists(dr, FieldIndexNextSuffix) Then
            m_szIndexNextSuffix = dr(FieldIndexNextSuffix).ToString
        Else
            m_szIndexNextSuffix = Nothing
        End If


        If CheckFieldExists(dr, FieldIndexTrendSuffix) Then
            m_szIndexTrendSuffix = dr(FieldIndexTrendSuffix).ToString
        Else
            m_szIndexTrendSuffix = Nothing
        End If

        ' Total differentials follow the same pattern with TotalDifferentialNull as the fallback.
        If CheckFieldExists(dr, FieldTotalDiffCurrent) Then
            m_decTDCurrent = Convert.ToDecimal(dr(FieldTotalDiffCurrent))
        Else
            m_decTDCurrent = CALSAVIA2005Interface.TotalDifferentialNull
        End If

        If CheckFieldExists(dr, FieldTotalDiffNext) Then
            m_decTDNext = Convert.ToDecimal(dr(FieldTotalDiffNext))
        Else
            m_decTDNext = CALSAVIA2005Interface.TotalDifferentialNull
        End If

        If CheckFieldExists(dr, FieldTotalDiffTrend) Then
            m_decTDTrend = Convert.ToDecimal(dr(FieldTotalDiffTrend))
        Else
            m_decTDTrend = CALSAVIA2005Interface.TotalDifferentialNull
        End If


    End Sub

    ''' <summary>
    ''' Defines the column set shared by PlayerList output and the scratch row in Load; column names
    ''' come from the Field constants. The function name doubles as the return variable, so the With
    ''' block fills the table that is returned.
    ''' </summary>
    Private Shared Function BuildDataTable() As DataTable
        BuildDataTable = New DataTable("Player")
        With BuildDataTable.Columns
            .Add(FieldAddress1, GetType(String))
            .Add(FieldAddress2, GetType(String))
            .Add(FieldCity, GetType(String))
            .Add(FieldState, GetType(String))
            .Add(FieldZip, GetType(String))
            .Add(FieldFirstName, GetType(String))
            .Add(FieldMiddleName, GetType(String))
            .Add(FieldLastName, GetType(String))
            .Add(FieldPrefix, GetType(String))
            .Add(FieldSuffix, GetType(String))
            .Add(FieldBirthDate, GetType(DateTime))
            .Add(FieldGender, GetType(String))
            .Add(FieldGARMEREXNumber, GetType(Integer))
            .Add(FieldHoles, GetType(Integer))
            .Add(FieldLocalNumber, GetType(Integer))
            .Add(FieldID, GetType(Integer))
            .Add(FieldIndexCurrent, GetType(String))
            .Add(FieldIndexNext, GetType(String))
            .Add(FieldIndexTrend, GetType(String))
            .Add(FieldIndexCurrentRaw, GetType(Decimal))
            .Add(FieldIndexNextRaw, GetType(Decimal))
            .Add(FieldIndexTrendRaw, GetType(Decimal))
            .Add(FieldIndexCurrentSuffix, GetType(String))
            .Add(FieldIndexNextSuffix, GetType(String))
            .Add(FieldIndexTrendSuffix, GetType(String))
            .Add(FieldTotalDiffCurrent, GetType(Decimal))
            .Add(FieldTotalDiffNext, GetType(Decimal))
            .Add(FieldTotalDiffTrend, GetType(Decimal))
            .Add(FieldEmail, GetType(String))
            .Add(FieldOptional1, GetType(String))
            .Add(FieldOptional2, GetType(String))
            .Add(FieldOptional3, GetType(String))
            .Add(FieldOptional4, GetType(String))
        End With

    End Function


    ''' <summary>
    ''' Returns one row per player from the ReportPlayerIndexes table function for the given index
    ''' type, joined to Player. Callers pass 0 for current and 1 for next. Each filter argument is
    ''' added only when it is greater than zero, so 0 means no filter on that value.
    ''' </summary>
    Private Shared Function GetIndexListing(ByVal objInterface As CALSAVIA2005Interface, ByVal nType As Integer, Optional ByVal nGARMEREXNumber As Integer = 0, Optional ByVal nLocalNumber As Integer = 0, Optional ByVal nID As Integer = 0) As DataTable
        Dim _l_sql As New System.Text.StringBuilder
        With _l_sql
            .Append("SELECT RPI.*")
            .Append("  FROM ReportPlayerIndexes (")
            ' nType and the filter numbers are Integers, appended as digits into the SQL text.
            .Append(nType)
            .Append(", 0) RPI INNER JOIN Player P ")
            .Append(" ON RPI.PlayerID = P.PlayerID ")
            Dim _l_b_where As Boolean = True
            If nGARMEREXNumber > 0 Then
                If _l_b_where Then
                    .Append(" WHERE ")
                End If
                .Append(" RPI.GARMEREXNumber = ")
                .Append(nGARMEREXNumber)
            End If
            If nLocalNumber > 0 Then
                If _l_b_where Then
                    .Append(" WHERE ")
                Else
                    .Append(" AND ")
                End If
                .Append(" P.LocalNumber = ")
                .Append(nLocalNumber)
            End If
            If nID > 0 Then
                If _l_b_where Then
                    .Append(" WHERE ")
                Else
                    .Append(" AND ")
                End If
                .Append(" RPI.PlayerID = ")
                .Append(nID)
            End If

        End With
        ' The query runs through the shared PopulateDataTable method, called with no instance.
        Dim _l_type As Type = objInterface.AssemblyGeneric.GetType("GARMEREX.CALSAVIA.Infrastructure.CALSAVIADatabase")
        ' CALSAVIADatabase and its PopulateDataTable method are reached by reflection through
        ' objInterface, so renaming either breaks this only at run time.
        Dim _l_obj As Object = CallObjectMethod(Nothing, _l_type, "PopulateDataTable", _l_sql.ToString)
        GetIndexListing = DirectCast(_l_obj, DataTable)
        ' PlayerID becomes the primary key so that SetIndexValues can find a player's row with
        ' Rows.Find. The result must therefore contain a PlayerID column with unique values.
        Dim _l_dc(0) As DataColumn
        _l_dc(0) = GetIndexListing.Columns("PlayerID")
        GetIndexListing.PrimaryKey = _l_dc
    End Function
    ''' <summary>
    ''' Writes four columns of drNew from one source row: raw index, total differential, suffix text
    ''' and display text. The target column names are passed in so the same routine serves current,
    ''' next and trend. With bTrend True the index type is forced to 0 and the source column names
    ''' are overridden by the caller.
    ''' </summary>
    Private Shared Sub SetIndexValues(ByVal objInterface As CALSAVIA2005Interface, ByRef drNew As DataRow, ByVal szGender As String, ByVal nHoles As Integer, ByVal nID As Integer, ByVal szIndex As String, ByVal szIndexRaw As String, ByVal szTD As String, ByVal szIndexSuffix As String, ByVal drFind As DataRow, Optional ByVal szFieldIndex As String = "Index", Optional ByVal szFieldTotalDifferential As String = "TotalDifferential", Optional ByVal bTrend As Boolean = False)
        If Not drFind Is Nothing Then
            Dim _l_decIndex As Decimal
            ' A null index becomes HandicapIndexNull before formatting, so GetHandicapIndexDisplay
            ' always receives a Decimal.
            If drFind.IsNull(szFieldIndex) Then
                _l_decIndex = CALSAVIA2005Interface.HandicapIndexNull
            Else
                _l_decIndex = Convert.ToDecimal(drFind(szFieldIndex))
            End If
            Dim _l_nIndexType As Integer
            ' Trend values come from the player row, not an index listing, so no IndexType column
            ' is read for them.
            If bTrend Then
                _l_nIndexType = 0
            Else
                If drFind.IsNull("IndexType") Then
                    _l_nIndexType = 0
                Else
                    _l_nIndexType = Convert.ToInt32(drFind("IndexType"))
                End If
            End If
            Dim _l_szIndex As String
            ' GetHandicapIndexDisplay is called twice with the same inputs. The True result is
            ' stored as the suffix and the False result as the display text.
            _l_szIndex = GetHandicapIndexDisplay(objInterface, _l_decIndex, _l_nIndexType, nHoles, szGender, bTrend, True)
            ' Raw and total differential values are copied as the source object, so a DBNull in
            ' the listing stays DBNull in drNew rather than becoming the null marker.
            drNew(szIndexRaw) = drFind(szFieldIndex)
            drNew(szTD) = drFind(szFieldTotalDifferential)
            drNew(szIndexSuffix) = _l_szIndex
            drNew(szIndex) = GetHandicapIndexDisplay(objInterface, _l_decIndex, _l_nIndexType, nHoles, szGender, bTrend, False)
        Else
            ' With no source row the raw, total differential and suffix columns are DBNull. The
            ' display column still gets the text GetHandicapIndexDisplay produces for
            ' HandicapIndexNull.
            drNew(szIndexSuffix) = DBNull.Value
            drNew(szIndexRaw) = DBNull.Value
            drNew(szTD) = DBNull.Value
            drNew(szIndex) = GetHandicapIndexDisplay(objInterface, CALSAVIA2005Interface.HandicapIndexNull, 0, nHoles, szGender, bTrend, False)
        End If
    End Sub
    ''' <summary>
    ''' Looks up the player's row by nID in a listing keyed by GetIndexListing. Rows.Find returns
    ''' Nothing when there is no match, which sends the call down the no-index branch. A table
    ''' without a primary key would make Find throw.
    ''' </summary>
    Private Shared Sub SetIndexValues(ByVal objInterface As CALSAVIA2005Interface, ByRef drNew As DataRow, ByVal szGender As String, ByVal nHoles As Integer, ByVal nID As Integer, ByVal szIndex As String, ByVal szIndexRaw As String, ByVal szTD As String, ByVal szIndexSuffix As String, ByVal dtIndex As DataTable)
        Dim _l_drFind As DataRow = dtIndex.Rows.Find(nID)
        SetIndexValues(objInterface, drNew, szGender, nHoles, nID, szIndex, szIndexRaw, szTD, szIndexSuffix, _l_drFind)
    End Sub

    ''' <summary>
    ''' Returns Nothing when objInterface is Nothing or not LoadedOK, because the function then ends
    ''' without assigning a result. Otherwise it returns one row per player from the business-layer
    ''' listing, filtered by the optional club, service, gender and holes arguments.
    ''' </summary>
    Public Shared Function PlayerList(ByVal objInterface As CALSAVIA2005Interface, Optional ByVal ClubID As Integer = 0, Optional ByVal ClubServiceID As Integer = 0, Optional ByVal Gender As CALSAVIAGender = CALSAVIAGender.Unknown, Optional ByVal Holes As Integer = 0) As DataTable
        If Not objInterface Is Nothing Then
            If objInterface.LoadedOK Then
                PlayerList = BuildDataTable()
                Dim _l_dtPlayers As DataTable
                Dim _l_szHoles As String
                ' Example: Holes = 9 maps to "Holes9". The default of 0 maps to "Unknown".
                Select Case Holes
                    Case 18 : _l_szHoles = "Holes18"
                    Case 9 : _l_szHoles = "Holes9"
                    Case Else : _l_szHoles = "Unknown"
                End Select
                ' Gender and holes are passed by enum member name into types in the generic
                ' assembly, so the CALSAVIAGender names here must match that assembly's names. Any
                ' Holes value other than 18 or 9 maps to "Unknown".
                _l_dtPlayers = GetDataTableThruListing(objInterface, "GARMEREX.CALSAVIA.BusinessLayer.CPlayer", ClubID, ClubServiceID, True, False, GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIAGender", Gender.ToString), GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIAHoles", _l_szHoles), 0)
                Dim _l_sc As SqlClient.SqlCommand
                Dim nThisNumber As Integer
                Dim _l_type As Type
                Dim _l_obj As Object
                ' The PlayerSetAllRevisionIDs stored procedure runs through the shared
                ' ExecuteStoredProc before the index listings are read; its return value is not
                ' used.
                _l_sc = New SqlClient.SqlCommand("PlayerSetAllRevisionIDs")
                _l_type = objInterface.AssemblyGeneric.GetType("GARMEREX.CALSAVIA.Infrastructure.CALSAVIADatabase")
                _l_obj = CallObjectMethod(Nothing, _l_type, "ExecuteStoredProc", _l_sc)
                Dim _l_drSource As DataRow
                Dim _l_drNew As DataRow
                Dim _l_nSourceID As Integer
                Dim _l_nHoles As Integer
                Dim _l_szGender As String

                ' Both listings are fetched once, unfiltered, and searched per player by PlayerID.
                ' This avoids running a query for every row.
                Dim _l_dtIndexCurrent As DataTable = GetIndexListing(objInterface, 0)
                Dim _l_dtIndexNext As DataTable = GetIndexListing(objInterface, 1)

                nThisNumber = 0
                For Each _l_drSource In _l_dtPlayers.Rows

                    _l_drNew = PlayerList.NewRow

                    ' PlayerID, Holes and GARMEREXNumber go through Convert.ToInt32, which
                    ' throws on DBNull, so the player listing must always supply them.
                    _l_nSourceID = Convert.ToInt32(_l_drSource("PlayerID"))
                    _l_nHoles = Convert.ToInt32(_l_drSource(FieldHoles))
                    ' The gender string from the player listing is passed unchanged to
                    ' GetHandicapIndexDisplay and stored in the Gender column.
                    _l_szGender = _l_drSource(FieldGender).ToString


                    _l_drNew(FieldID) = _l_nSourceID
                    _l_drNew(FieldHoles) = _l_nHoles
                    _l_drNew(FieldGender) = _l_szGender


                    ' Current and next indexes come from the two listings keyed by PlayerID.
                    SetIndexValues(objInterface, _l_drNew, _l_szGender, _l_nHoles, _l_nSourceID, FieldIndexCurrent, FieldIndexCurrentRaw, FieldTotalDiffCurrent, FieldIndexCurrentSuffix, _l_dtIndexCurrent)

                    SetIndexValues(objInterface, _l_drNew, _l_szGender, _l_nHoles, _l_nSourceID, FieldIndexNext, FieldIndexNextRaw, FieldTotalDiffNext, FieldIndexNextSuffix, _l_dtIndexNext)
                    ' Trend values come from the player row's TrendIndex and TrendDiff columns,
                    ' with bTrend True so IndexType is ignored.
                    SetIndexValues(objInterface, _l_drNew, _l_szGender, _l_nHoles, _l_nSourceID, FieldIndexTrend, FieldIndexTrendRaw, FieldTotalDiffTrend, FieldIndexTrendSuffix, _l_drSource, "TrendIndex", "TrendDiff", True)

                    _l_drNew(FieldAddress1) = _l_drSource(FieldAddress1)
                    _l_drNew(FieldAddress2) = _l_drSource(FieldAddress2)
                    ' A null birthdate or local number leaves the column DBNull instead of
                    ' throwing in Convert.
                    If Not _l_drSource.IsNull("Birthdate") Then
                        _l_drNew(FieldBirthDate) = Convert.ToDateTime(_l_drSource("Birthdate"))
                    End If
                    _l_drNew(FieldCity) = _l_drSource(FieldCity)
                    _l_drNew(FieldGARMEREXNumber) = Convert.ToInt32(_l_drSource(FieldGARMEREXNumber))
                    If Not _l_drSource.IsNull(FieldLocalNumber) Then
                        _l_drNew(FieldLocalNumber) = Convert.ToInt32(_l_drSource(FieldLocalNumber))
                    End If

                    _l_drNew(FieldState) = _l_drSource(FieldState)
                    _l_drNew(FieldZip) = _l_drSource(FieldZip)
                    _l_drNew(FieldFirstName) = _l_drSource(FieldFirstName)
                    _l_drNew(FieldMiddleName) = _l_drSource(FieldMiddleName)
                    _l_drNew(FieldLastName) = _l_drSource(FieldLastName)
                    _l_drNew(FieldPrefix) = _l_drSource(FieldPrefix)
                    _l_drNew(FieldSuffix) = _l_drSource(FieldSuffix)
                    _l_drNew(FieldEmail) = _l_drSource(FieldEmail)
                    _l_drNew(FieldOptional1) = _l_drSource(FieldOptional1)
                    _l_drNew(FieldOptional2) = _l_drSource(FieldOptional2)
                    _l_drNew(FieldOptional3) = _l_drSource(FieldOptional3)
                    _l_drNew(FieldOptional4) = _l_drSource(FieldOptional4)
                    PlayerList.Rows.Add(_l_drNew)
                    nThisNumber += 1
                Next
                ' Rows appear in the order the player listing returned them.
                Return PlayerList
            End If
        End If
    End Function

    ''' <summary>
    ''' Copies the reflected player's properties into the fields, then resolves the current and next
    ''' index from the two listings. Every property is fetched by name through CallObjectProperty,
    ''' so the business object must expose each name used here. Convert.ToInt32 and
    ''' Convert.ToDateTime turn a Nothing property value into 0 or DateTime.MinValue rather than
    ''' throwing.
    ''' </summary>
    Friend Sub Load(ByVal objInterface As CALSAVIA2005Interface, ByVal objPlayer As Object, ByVal dtCurrent As DataTable, ByVal dtNext As DataTable)
        Dim _l_type As Type
        Dim _l_nIGNID As Integer
        _l_type = objPlayer.GetType
        m_nGARMEREX = Convert.ToInt32(CallObjectProperty(objPlayer, _l_type, FieldGARMEREXNumber))
        m_nLocal = Convert.ToInt32(CallObjectProperty(objPlayer, _l_type, FieldLocalNumber))
        m_szCity = Convert.ToString(CallObjectProperty(objPlayer, _l_type, FieldCity))
        m_szState = Convert.ToString(CallObjectProperty(objPlayer, _l_type, FieldState))
        m_szZip = Convert.ToString(CallObjectProperty(objPlayer, _l_type, FieldZip))
        m_szEmail = Convert.ToString(CallObjectProperty(objPlayer, _l_type, FieldEmail))
        ' OptionalField is an indexed property on the player object; positions 0 to 3 feed
        ' Optional1 to Optional4.
        m_szOptional1 = Convert.ToString(CallObjectPropertyWithParam(objPlayer, _l_type, "OptionalField", 0))
        m_szOptional2 = Convert.ToString(CallObjectPropertyWithParam(objPlayer, _l_type, "OptionalField", 1))
        m_szOptional3 = Convert.ToString(CallObjectPropertyWithParam(objPlayer, _l_type, "OptionalField", 2))
        m_szOptional4 = Convert.ToString(CallObjectPropertyWithParam(objPlayer, _l_type, "OptionalField", 3))
        ' The business object exposes its key as RecordID. That value is the PlayerID matched in
        ' the index listings.
        m_nID = Convert.ToInt32(CallObjectProperty(objPlayer, _l_type, "RecordID"))
        m_szAddress1 = Convert.ToString(CallObjectProperty(objPlayer, _l_type, FieldAddress1))
        m_szAddress2 = Convert.ToString(CallObjectProperty(objPlayer, _l_type, FieldAddress2))
        m_szPrefix = Convert.ToString(CallObjectProperty(objPlayer, _l_type, FieldPrefix))
        m_szFirstName = Convert.ToString(CallObjectProperty(objPlayer, _l_type, FieldFirstName))
        m_szMiddleName = Convert.ToString(CallObjectProperty(objPlayer, _l_type, FieldMiddleName))
        m_szLastName = Convert.ToString(CallObjectProperty(objPlayer, _l_type, FieldLastName))
        m_szSuffix = Convert.ToString(CallObjectProperty(objPlayer, _l_type, FieldSuffix))
        m_dtBirthdate = Convert.ToDateTime(CallObjectProperty(objPlayer, _l_type, "Birthdate"))
        ' The gender is parsed by name into this assembly's CALSAVIAGender. Enum.Parse throws if
        ' that name is not a member here.
        m_nGender = CInt([Enum].Parse(GetType(CALSAVIAGender), CallObjectProperty(objPlayer, _l_type, FieldGender).ToString))
        m_szIGNNumber = Convert.ToString(CallObjectProperty(objPlayer, _l_type, "IGNNumber"))
        ' The association number is looked up only for a positive IGNID, using CIGN's shared Load
        ' method.
        _l_nIGNID = Convert.ToInt32(CallObjectProperty(objPlayer, _l_type, "IGNID"))
        If _l_nIGNID > 0 Then
            Dim _l_obj As Object
            Dim _l_Temp As Type
            Dim _l_AssocType As Type
            ' CIGN is resolved from AssemblyCALSAVIA, not AssemblyGeneric.
            _l_AssocType = objInterface.AssemblyCALSAVIA.GetType("GARMEREX.CALSAVIA.BusinessLayer.CIGN")
            _l_obj = CallObjectMethod(Nothing, _l_AssocType, "Load", _l_nIGNID)
            ' A CIGN Load that returns Nothing leaves the association number at 0.
            If Not _l_obj Is Nothing Then
                _l_Temp = _l_obj.GetType
                m_nIGNAssociation = Convert.ToInt32(CallObjectProperty(_l_obj, _l_Temp, "Number"))
            Else
                m_nIGNAssociation = 0
            End If
        End If
        ' The index display marks a nine-hole index, so the member's holes are read first.
        m_nHoles = Convert.ToInt32(CallObjectProperty(objPlayer, _l_type, FieldHoles))
        ' A scratch row from BuildDataTable lets the DataRow-based SetIndexValues be reused for a
        ' single player; the row is never added to a table.
        Dim _l_drIndex As DataRow = BuildDataTable().NewRow
        ' Index display needs the gender as "M" or "F", the same letters LoadFromDataRow compares
        ' against. Any gender other than Male becomes "F".
        Dim _l_szGender As String = "F"
        If m_nGender = CALSAVIAGender.Male Then _l_szGender = "M"
        SetIndexValues(objInterface, _l_drIndex, _l_szGender, m_nHoles, m_nID, FieldIndexCurrent, FieldIndexCurrentRaw, FieldTotalDiffCurrent, FieldIndexCurrentSuffix, dtCurrent)
        SetIndexValues(objInterface, _l_drIndex, _l_szGender, m_nHoles, m_nID, FieldIndexNext, FieldIndexNextRaw, FieldTotalDiffNext, FieldIndexNextSuffix, dtNext)
        ' ToString on a DBNull suffix gives an empty string, so a player with no index row ends up
        ' with an empty suffix rather than Nothing.
        m_szIndexCurrent = _l_drIndex(FieldIndexCurrent).ToString
        m_szIndexCurrentSuffix = _l_drIndex(FieldIndexCurrentSuffix).ToString
        ' Raw and total differential values replace the constructor's null markers only when the
        ' listing held a value.
        If Not _l_drIndex.IsNull(FieldIndexCurrentRaw) Then m_decIndexCurrent = Convert.ToDecimal(_l_drIndex(FieldIndexCurrentRaw))
        If Not _l_drIndex.IsNull(FieldTotalDiffCurrent) Then m_decTDCurrent = Convert.ToDecimal(_l_drIndex(FieldTotalDiffCurrent))
        m_szIndexNext = _l_drIndex(FieldIndexNext).ToString
        m_szIndexNextSuffix = _l_drIndex(FieldIndexNextSuffix).ToString
        If Not _l_drIndex.IsNull(FieldIndexNextRaw) Then m_decIndexNext = Convert.ToDecimal(_l_drIndex(FieldIndexNextRaw))
        If Not _l_drIndex.IsNull(FieldTotalDiffNext) Then m_decTDNext = Convert.ToDecimal(_l_drIndex(FieldTotalDiffNext))
        objPlayer = Nothing
    End Sub

    ''' <summary>
    ''' Returns Nothing when the business layer found no player, so the LoadBy* functions need no
    ''' null check of their own.
    ''' </summary>
    Private Shared Function LoadPlayer(ByVal objInterface As CALSAVIA2005Interface, ByVal objPlayer As Object, ByVal dtCurrent As DataTable, ByVal dtNext As DataTable) As PlayerInformation
        If objPlayer Is Nothing Then Return Nothing
        LoadPlayer = New PlayerInformation
        LoadPlayer.Load(objInterface, objPlayer, dtCurrent, dtNext)
    End Function

    ''' <summary>
    ''' Returns Nothing when objInterface is Nothing or not LoadedOK, and also when no player
    ''' matches. The index listings are filtered by the same GARMEREX number as the player
    ''' lookup.
    ''' </summary>
    Public Shared Function LoadByGARMEREXNumber(ByVal objInterface As CALSAVIA2005Interface, ByVal GARMEREXNumber As Integer) As PlayerInformation
        If Not objInterface Is Nothing Then
            If objInterface.LoadedOK Then
                Dim _l_type As Type
                Dim _l_obj As Object
                Dim dtCurrent As DataTable
                Dim dtNext As DataTable
                ' CPlayer is resolved from AssemblyCALSAVIA, while GetIndexListing reaches
                ' CALSAVIADatabase through AssemblyGeneric.
                _l_type = objInterface.AssemblyCALSAVIA.GetType("GARMEREX.CALSAVIA.BusinessLayer.CPlayer")
                _l_obj = CallObjectMethod(Nothing, _l_type, "LoadByGARMEREXNumber", GARMEREXNumber)
                ' Both index listings are queried before LoadPlayer checks whether a player was
                ' found. Each listing holds only rows matching this GARMEREX number, so Rows.Find
                ' by ID stays small.
                dtCurrent = GetIndexListing(objInterface, 0, GARMEREXNumber)
                dtNext = GetIndexListing(objInterface, 1, GARMEREXNumber)
                Return LoadPlayer(objInterface, _l_obj, dtCurrent, dtNext)
            End If
        End If
    End Function
    ''' <summary>
    ''' Same rules as LoadByGARMEREXNumber; the index listings are filtered on P.LocalNumber.
    ''' </summary>
    Public Shared Function LoadByLocalNumber(ByVal objInterface As CALSAVIA2005Interface, ByVal LocalNumber As Integer) As PlayerInformation
        If Not objInterface Is Nothing Then
            If objInterface.LoadedOK Then
                Dim _l_type As Type
                Dim _l_obj As Object
                Dim dtCurrent As DataTable
                Dim dtNext As DataTable
                _l_type = objInterface.AssemblyCALSAVIA.GetType("GARMEREX.CALSAVIA.BusinessLayer.CPlayer")
                ' Uses CPlayer's shared LoadByLocalNumber; the listings filter on P.LocalNumber
                ' through the fourth argument of GetIndexListing.
                _l_obj = CallObjectMethod(Nothing, _l_type, "LoadByLocalNumber", LocalNumber)
                dtCurrent = GetIndexListing(objInterface, 0, 0, LocalNumber)
                dtNext = GetIndexListing(objInterface, 1, 0, LocalNumber)
                Return LoadPlayer(objInterface, _l_obj, dtCurrent, dtNext)
            End If
        End If
    End Function
    ''' <summary>
    ''' Same rules as LoadByGARMEREXNumber; ID is used as the PlayerID filter for the index
    ''' listings.
    ''' </summary>
    Public Shared Function LoadByID(ByVal objInterface As CALSAVIA2005Interface, ByVal ID As Integer) As PlayerInformation
        If Not objInterface Is Nothing Then
            If objInterface.LoadedOK Then
                Dim _l_type As Type
                Dim _l_obj As Object
                Dim dtCurrent As DataTable
                Dim dtNext As DataTable
                _l_type = objInterface.AssemblyCALSAVIA.GetType("GARMEREX.CALSAVIA.BusinessLayer.CPlayer")
                ' CPlayer's shared Load takes the record ID. The same ID is passed as the PlayerID
                ' filter in the fifth argument.
                _l_obj = CallObjectMethod(Nothing, _l_type, "Load", ID)
                dtCurrent = GetIndexListing(objInterface, 0, 0, 0, ID)
                dtNext = GetIndexListing(objInterface, 1, 0, 0, ID)
                Return LoadPlayer(objInterface, _l_obj, dtCurrent, dtNext)
            End If
        End If
    End Function

    ''' <summary>
    ''' Joins the name in reading order: prefix, first, middle, last, suffix. A space follows each
    ''' part only when that part is non-empty; for the prefix this is tested through the builder's
    ''' length. Example: ("P", "F", "", "L", "S") builds "P F " then "P F L S". The empty middle
    ''' adds nothing.
    ''' </summary>
    Public Shared Function BuildNameReverse(ByVal Prefix As String, ByVal FirstName As String, ByVal MiddleName As String, ByVal LastName As String, ByVal Suffix As String) As String
        Dim _l_d As New System.Text.StringBuilder
        With _l_d
            .Append(Prefix)
            ' The builder length stands in for a StringEmpty test here, since only the prefix has
            ' been appended so far.
            If _l_d.Length > 0 Then _l_d.Append(" ")
            .Append(FirstName)
            If Not StringEmpty(FirstName) Then _l_d.Append(" ")
            .Append(MiddleName)
            If Not StringEmpty(MiddleName) Then _l_d.Append(" ")
            .Append(LastName)
            If Not StringEmpty(LastName) Then _l_d.Append(" ")
            .Append(Suffix)
        End With
        ' Trim removes the trailing space left when the suffix is empty, e.g. ("", "F", "", "L",
        ' "") gives "F L".
        Return _l_d.ToString.Trim
    End Function
    ''' <summary>
    ''' Builds "Last Suffix, Prefix First Middle". Example: ("", "F", "M", "L", "S") gives "L" then
    ''' "L S", adds ", ", skips the empty prefix, and ends as "L S, F M". The comma appears only
    ''' when something precedes it and at least one of first, middle or prefix is non-empty.
    ''' </summary>
    Public Shared Function BuildNameFull(ByVal Prefix As String, ByVal FirstName As String, ByVal MiddleName As String, ByVal LastName As String, ByVal Suffix As String) As String
        Dim _l_d As New System.Text.StringBuilder
        With _l_d
            .Append(LastName)
            If _l_d.Length > 0 AndAlso Not StringEmpty(Suffix) Then _l_d.Append(" ")
            .Append(Suffix)
            ' With an empty last name and suffix no comma is written, so the result starts
            ' directly with the prefix or first name.
            If _l_d.Length > 0 Then
                If Not StringEmpty(FirstName) OrElse Not StringEmpty(MiddleName) OrElse Not StringEmpty(Prefix) Then
                    _l_d.Append(", ")
                End If
            End If
            .Append(Prefix)
            If _l_d.Length > 0 AndAlso Not StringEmpty(Prefix) Then _l_d.Append(" ")
            .Append(FirstName)
            If _l_d.Length > 0 AndAlso Not StringEmpty(FirstName) Then _l_d.Append(" ")
            .Append(MiddleName)
        End With
        ' Trim removes the trailing space left after the first name when the middle name is empty.
        Return _l_d.ToString.Trim
    End Function
    ''' <summary>
    ''' Gives the last name, a comma and the first initial. Example: ("Fx", "L") gives "L, F."; an
    ''' empty last name gives just "F.", and an empty first name gives just the last name.
    ''' </summary>
    Public Shared Function BuildNameLastFirstInitial(ByVal FirstName As String, ByVal LastName As String) As String
        Dim _l_d As New System.Text.StringBuilder
        With _l_d
            .Append(LastName)
            If _l_d.Length > 0 And Not StringEmpty(FirstName) Then
                _l_d.Append(", ")
            End If

            If Not StringEmpty(FirstName) Then
                ' Only the first character of the first name is kept; it is not changed to upper
                ' case.
                _l_d.Append(FirstName.Substring(0, 1))
                _l_d.Append(".")
            End If
        End With
        Return _l_d.ToString.Trim
    End Function

End Class
