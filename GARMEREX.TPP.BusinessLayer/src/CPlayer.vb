Option Strict On
Option Explicit On
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
''' <summary>
''' Represents a single player
''' </summary>
Public Class CPlayer : Implements IDisposable
    'Local copies of the properties
    Private m_nID As Integer                'Database ID
    Private m_nAddressID As Integer         'Address ID
    Private m_szPrefix As String            'Prefix
    Private m_szFirstName As String         'First name
    Private m_szMiddleName As String        'Middle name
    Private m_szLastName As String          'Last name
    Private m_szSuffix As String            'Suffix
    Private m_szNamePhonics As String       'Phonic version of name for a PA system
    Private m_szClubName As String          'Name of member's club affiliation
    Public Const MaxOptionalFields As Integer = 4   'Maximum number of optional fields
    ''' <summary>
    ''' Four slots indexed 0 to 3, while the OptionalField property takes 1 to 4.
    ''' </summary>
    Private m_szOptionalField(MaxOptionalFields - 1) As String 'Array of optional fields
    Private m_szLockerNumber As String      'Locker number
    Private m_szIGNNumber As String         'Golf number
    Private m_szHometown As String          'Player's formal hometown
    Private m_szTeeTime As String           'Preferred tee time
    Private m_szTeam As String              'Preferred team name
    Private m_szFlight As String            'Preferred flight name
    Private m_szPairing As String           'Preferred pairing wave
    Private m_szSchool As String            'Preferred school
    Private m_objAddress As CAddress        'Address object
    Private m_nGARMEREXNumber As Integer        'Player's GARMEREX number
    Private m_nEntryNumber As Integer       'Function entry number
    Private m_nLocalNumber As Integer       'Player's local member number
    Private m_nIGNAssociation As Integer    'Golf number association
    Private m_nPro As TPPPro                'Pro status
    Private m_nCaddieRequest As TPPCaddieRequest       'What caddie does a player need
    Private m_nGender As TPPGender          'Player's gender
    Private m_bMember As Boolean            'Member (T) or guest (F)?
    Private m_bDeleted As Boolean           'Flag indicating the player is tagged for removal
    ''' <summary>
    ''' This is set only through the Friend New(Boolean) constructor; when it is True, Update
    ''' writes nothing and raises no error.
    ''' </summary>
    Private m_bNoSave As Boolean            'Set when the user is not authorized to save
    ''' <summary>
    ''' #12/31/1899# serves throughout this class as "no birthdate": LoadValues and the
    ''' constructor default to it, and UpdatePlayerRecord treats it as absent.
    ''' </summary>
    Private m_dtBirthdate As Date = #12/31/1899#           'Member's birthdate
    Private m_Photo As Object             'Member's photo

    ''' <summary>
    ''' This is writable only within the assembly and derived classes; outside callers see the
    ''' read-only PlayerID instead.
    ''' </summary>
    Protected Friend Property ID() As Integer
        Get
            ID = m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the PlayerID associated with this object. The value will be zero if the player is not yet saved
    ''' in the database.
    ''' </summary>
    ''' <remarks>Set using the protected 'ID' property exposed to the BusinessLayer class</remarks>
    Public Readonly Property PlayerID As Integer
        Get
            PlayerID = m_nID
        End Get
    End Property

    ''' <summary>
    ''' Property exposing the player's prefix
    ''' </summary>
    Public Property Prefix() As String
        Get
            Prefix = m_szPrefix
        End Get
        Set(ByVal Value As String)
            m_szPrefix = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the player's first name
    ''' </summary>
    Public Property FirstName() As String
        Get
            FirstName = m_szFirstName
        End Get
        Set(ByVal Value As String)
            m_szFirstName = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the player's middle name
    ''' </summary>
    Public Property MiddleName() As String
        Get
            MiddleName = m_szMiddleName
        End Get
        Set(ByVal Value As String)
            m_szMiddleName = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the player's last name
    ''' </summary>
    Public Property LastName() As String
        Get
            LastName = m_szLastName
        End Get
        Set(ByVal Value As String)
            m_szLastName = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the player's suffix
    ''' </summary>
    Public Property Suffix() As String
        Get
            Suffix = m_szSuffix
        End Get
        Set(ByVal Value As String)
            m_szSuffix = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the player's GARMEREX number
    ''' </summary>
    Public Property GARMEREXNumber() As Integer
        Get
            GARMEREXNumber = m_nGARMEREXNumber
        End Get
        Set(ByVal Value As Integer)
            m_nGARMEREXNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the player's home club name
    ''' </summary>
    Public Property ClubName() As String
        Get
            ClubName = m_szClubName
        End Get
        Set(ByVal Value As String)
            m_szClubName = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing this player's pro/amateur status
    ''' </summary>
    Public Property Pro() As TPPPro
        Get
            Pro = m_nPro
        End Get
        Set(ByVal Value As TPPPro)
            m_nPro = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the player's caddie request type
    ''' </summary>
    Public Property CaddieRequest() As TPPCaddieRequest
        Get
            CaddieRequest = m_nCaddieRequest
        End Get
        Set(ByVal Value As TPPCaddieRequest)
            m_nCaddieRequest = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing this player's gender (male or female)
    ''' </summary>
    Public Property Gender() As TPPGender
        Get
            Gender = m_nGender
        End Get
        Set(ByVal Value As TPPGender)
            m_nGender = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the player's entry number isn this function
    ''' </summary>
    Public Property EntryNumber() As Integer
        Get
            EntryNumber = m_nEntryNumber
        End Get
        Set(ByVal Value As Integer)
            m_nEntryNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the member's local membership number
    ''' </summary>
    Public Property LocalNumber() As Integer
        Get
            LocalNumber = m_nLocalNumber
        End Get
        Set(ByVal Value As Integer)
            m_nLocalNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing whether the player is a member (true) or guest (false)
    ''' </summary>
    Public Property Member() As Boolean
        Get
            Member = m_bMember
        End Get
        Set(ByVal Value As Boolean)
            m_bMember = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the phonetic spelling of the player's name (used for PA announcements)
    ''' </summary>
    Public Property NamePhonics() As String
        Get
            NamePhonics = m_szNamePhonics
        End Get
        Set(ByVal Value As String)
            m_szNamePhonics = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the 4 optional fields
    ''' </summary>
    Default Public Property OptionalField(ByVal nField As Integer) As String
        Get
            ' The index is 1-based: OptionalField(1) maps to slot 0 and OptionalField(4) to
            ' slot 3. Out of range, for example 0 or 5, a read returns Nothing.
            If nField >= 1 And nField <= MaxOptionalFields Then
                OptionalField = m_szOptionalField(nField - 1)
            End If
        End Get
        Set(ByVal Value As String)
            ' Out-of-range indexes are ignored on write, with no error, so a bad index never
            ' reaches the array.
            If nField >= 1 And nField <= MaxOptionalFields Then
                m_szOptionalField(nField - 1) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the member's birthdate
    ''' </summary>
    Public Property Birthdate() As Date
        Get
            Birthdate = m_dtBirthdate
        End Get
        Set(ByVal Value As Date)
            m_dtBirthdate = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the member's locker number
    ''' </summary>
    Public Property LockerNumber() As String
        Get
            LockerNumber = m_szLockerNumber
        End Get
        Set(ByVal Value As String)
            m_szLockerNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the member's IGN number
    ''' </summary>
    Public Property IGNNumber() As String
        Get
            IGNNumber = m_szIGNNumber
        End Get
        Set(ByVal Value As String)
            m_szIGNNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the member's hometown
    ''' </summary>
    Public Property Hometown() As String
        Get
            Hometown = m_szHometown
        End Get
        Set(ByVal Value As String)
            m_szHometown = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the member's photo (generic object)
    ''' </summary>
    Public Property Photo() As Object
        Get
            Photo = m_Photo
        End Get
        Set(ByVal Value As Object)
            m_Photo = Value
        End Set
    End Property


    ''' <summary>
    ''' Property exposing the member's preferred tee time
    ''' </summary>
    Public Property TeeTimePreference() As String
        Get
            TeeTimePreference = m_szTeeTime
        End Get
        Set(ByVal Value As String)
            m_szTeeTime = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the member's preferred team name
    ''' </summary>
    Public Property TeamPreference() As String
        Get
            TeamPreference = m_szTeam
        End Get
        Set(ByVal Value As String)
            m_szTeam = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the member's preferred flight name
    ''' </summary>
    Public Property FlightPreference() As String
        Get
            FlightPreference = m_szFlight
        End Get
        Set(ByVal Value As String)
            m_szFlight = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the member's preferred pairing wave
    ''' </summary>
    Public Property PairingPreference() As String
        Get
            PairingPreference = m_szPairing
        End Get
        Set(ByVal Value As String)
            m_szPairing = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the member's school name
    ''' </summary>
    Public Property School() As String
        Get
            School = m_szSchool
        End Get
        Set(ByVal Value As String)
            m_szSchool = Value
        End Set
    End Property

    ''' <summary>
    ''' Property exposing the flag indicating this player has been tagged for removal. 
    ''' </summary>
    Public Property Deleted() As Boolean
        Get
            Deleted = m_bDeleted
        End Get
        Set(ByVal Value As Boolean)
            m_bDeleted = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the golfer's IGN association code
    ''' </summary>
    Public Property IGNAssociation() As Integer
        Get
            Return m_nIGNAssociation
        End Get
        Set(ByVal Value As Integer)
            m_nIGNAssociation = Value
        End Set
    End Property


    'Return address object tied to the player
    Public Property Address() As CAddress
        Get
            'No address?
            If m_nAddressID = 0 Then Return Nothing
            'First reference?
            If m_objAddress Is Nothing Then
                'Yes - Instantiate it
                m_objAddress = New CAddress(m_nAddressID)
                ' The loaded address is cached, so later calls return the same instance and
                ' edits to it persist until the address ID changes.
                Return m_objAddress
            Else
                'No - Set the address object
                Return m_objAddress
            End If
        End Get
        Set(ByVal Value As CAddress)
            'null address ID?
            If Value Is Nothing Then
                'Yes
                m_nAddressID = 0
                ' The ID and the cached object are kept in step, so clearing one clears the
                ' other and Update sends 0 for @nAddressID.
                m_objAddress = Nothing
            Else
                'No - Set both
                m_nAddressID = Value.AddressID
                ' The given object is adopted as the cache, so the getter returns this
                ' instance rather than reloading it.
                m_objAddress = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Exposes the address ID tied to the player (other code that can't change
    ''' the address ID directly uses the address object method for associating
    ''' an address with the player
    ''' </summary>
    Protected Friend Property AddressID() As Integer
        Get
            Return m_nAddressID
        End Get
        Set(ByVal Value As Integer)
            'Cause a reload the next time the address is requested
            If Value <> m_nAddressID Then
                ' The cache is dropped only when the ID really changes; setting the same ID
                ' keeps any unsaved edits on the cached address.
                m_objAddress = Nothing
            End If
            'Set the new address ID
            m_nAddressID = Value
        End Set
    End Property

    ''' <summary>
    ''' Creates a full version of the players name (prefix, first, middle, last, suffix)
    ''' appropriately formatted
    ''' </summary>
    ''' <param name="Prefix">Prefix</param>
    ''' <param name="FirstName">First Name</param>
    ''' <param name="MiddleName">Middle Name</param>
    ''' <param name="LastName">Last Name</param>
    ''' <param name="Suffix">Suffix</param>
    ''' <remarks>To create a name for the currect player, use the class method 'NameFull()'</remarks>
    Public Shared Function BuildNameFull(ByVal Prefix As String, ByVal FirstName As String, ByVal MiddleName As String, ByVal LastName As String, ByVal Suffix As String) As String
        Return modTPPUtilityFunctions.BuildNameFull(Prefix, FirstName, MiddleName, LastName, Suffix)
    End Function

    ''' <summary>
    ''' Concatenates the title with the name in reverse order (last name, first name [middle name]) in a legal manner
    ''' </summary>
    ''' <param name="Prefix">Prefix name. It can be omitted if it is an empty string</param>
    ''' <param name="FirstName">Player's first name. It can be omitted if it is an empty string</param>
    ''' <param name="MiddleName">Player's middle name. It can be omitted if it is an empty string</param>
    ''' <param name="LastName">Player's last name. It can be omitted if it is an empty string</param>
    ''' <param name="Suffix">Suffix name. It can be omitted if it is an empty string</param>
    Public Shared Function BuildNameReverse(ByVal Prefix As String, ByVal FirstName As String, ByVal MiddleName As String, ByVal LastName As String, ByVal Suffix As String) As String
        Return modTPPUtilityFunctions.BuildNameReverse(Prefix, FirstName, MiddleName, LastName, Suffix)
    End Function

    ''' <summary>
    ''' Properly concatenates the last and first names in a legal manner, with it displayed in the following format: [Last Name, First Name [MI]]
    ''' </summary>
    ''' <param name="FirstName">Player's first name</param>
    ''' <param name="LastName">Player's last name</param>
    Public Shared Function BuildNameLastFirstInitial(ByVal FirstName As String, ByVal LastName As String) As String
        Return modTPPUtilityFunctions.BuildNameLastFirstInitial(FirstName, LastName)
    End Function


    ''' <summary>
    ''' Creates a full name for the player owning this object
    ''' </summary>
    ''' <remarks>This is a wrapper to the BuildNameFull() method using this objects properties</remarks>
    Public Function NameFull() As String
        ' The wrappers pass this object's own fields to the shared builders, so formatting
        ' rules live in one place.
        Return BuildNameFull(m_szPrefix, m_szFirstName, m_szMiddleName, m_szLastName, m_szSuffix)
    End Function


    ''' <summary>
    ''' Creates a name starting with the last name, first name and middle name, and optionaly adds the prefix and 
    ''' suffix, if provided.
    ''' </summary>
    ''' <remarks>This is a wrapper to the BuildNameReverse() method using this object's properties</remarks>
    Public Function NameReverse() As String
        Return BuildNameReverse(m_szPrefix, m_szFirstName, m_szMiddleName, m_szLastName, m_szSuffix)
    End Function

    ''' <summary>
    ''' Creates a name starting with the last name, then the first name - in the following format: [Last Name, First Name [MI]]
    ''' </summary>
    ''' <remarks>This is a wrapper to the BuildNameLastFirstInitial() method using this object's properties</remarks>
    Public Function NameLastFirstInitial() As String
        ' Only the first and last names are passed; prefix, middle name and suffix do not
        ' appear in this format.
        Return BuildNameLastFirstInitial(m_szFirstName, m_szLastName)
    End Function

    ''' <summary>
    ''' Updates the database with the current field values as part of an insert or update
    ''' depending on if the primary key (ID) is set to zero.
    ''' </summary>
    Public Sub Update()
        Dim clsCommand As SqlClient.SqlCommand = Nothing

        'Wrapped in try/catch
        Try
            'Save the record
            If Not m_bNoSave Then
                'Open the objects
                clsCommand = New SqlClient.SqlCommand
                With clsCommand
                    'Create the stored procedure command object
                    .CommandText = "PlayerUpdate"
                    ' An ID of 0 makes the procedure insert; the ID goes InputOutput so a new
                    ' row's key comes back on the same parameter.
                    .Parameters.Add("@nPlayerID", m_nID)
                    .Parameters("@nPlayerID").Direction = ParameterDirection.InputOutput
                    .Parameters.Add("@szPrefix", m_szPrefix)
                    .Parameters.Add("@szFirstName", m_szFirstName)
                    .Parameters.Add("@szMiddleName", m_szMiddleName)
                    .Parameters.Add("@szLastName", m_szLastName)
                    .Parameters.Add("@szSuffix", m_szSuffix)
                    ' Gender goes through TranslateGender into @szGender instead of being sent
                    ' as the enum value like @nPro and @nCaddieRequest.
                    .Parameters.Add("@szGender", modTPPEngine.TranslateGender(m_nGender))
                    .Parameters.Add("@nEntryNumber", m_nEntryNumber)
                    ' The entry number is also InputOutput, so the procedure can return one
                    ' when this object holds 0.
                    .Parameters("@nEntryNumber").Direction = ParameterDirection.InputOutput
                    .Parameters.Add("@nGARMEREXNumber", m_nGARMEREXNumber)
                    .Parameters.Add("@nLocalNumber", m_nLocalNumber)
                    .Parameters.Add("@bMember", m_bMember)
                    .Parameters.Add("@nAddressID", m_nAddressID)
                    ' The birthdate goes as SQL DateTime, whose range begins in 1753; the
                    ' #12/31/1899# "no birthdate" value lies inside it.
                    .Parameters.Add("@dtBirth", SqlDbType.DateTime)
                    .Parameters("@dtBirth").Value = m_dtBirthdate
                    .Parameters.Add("@nPro", m_nPro)
                    .Parameters.Add("@nCaddieRequest", m_nCaddieRequest)
                    .Parameters.Add("@szNamePhonics", m_szNamePhonics)
                    .Parameters.Add("@szClubName", m_szClubName)
                    .Parameters.Add("@szLockerNumber", m_szLockerNumber)
                    .Parameters.Add("@nIGNAssociation", m_nIGNAssociation)
                    .Parameters.Add("@szIGNNumber", m_szIGNNumber)
                    .Parameters.Add("@szHometown", m_szHometown)
                    .Parameters.Add("@szSchool", m_szSchool)
                    .Parameters.Add("@szTeeTimePreference", m_szTeeTime)
                    .Parameters.Add("@szTeamPreference", m_szTeam)
                    .Parameters.Add("@szFlightPreference", m_szFlight)
                    .Parameters.Add("@szPairingPreference", m_szPairing)
                    ' A parameter whose Value is Nothing is not sent at all, so a missing
                    ' photo is given DBNull to store an explicit NULL.
                    .Parameters.Add("@Photo", SqlDbType.Image)
                    If m_Photo Is Nothing Then
                        .Parameters("@Photo").Value = DBNull.Value
                    Else
                        .Parameters("@Photo").Value = m_Photo
                    End If
                    ' The four optional fields map in order: slot 0 to @szOptional1 through
                    ' slot 3 to @szOptional4.
                    .Parameters.Add("@szOptional1", m_szOptionalField(0))
                    .Parameters.Add("@szOptional2", m_szOptionalField(1))
                    .Parameters.Add("@szOptional3", m_szOptionalField(2))
                    .Parameters.Add("@szOptional4", m_szOptionalField(3))
                    .Parameters.Add("@bDeleted", m_bDeleted)
                End With
                'Attempt to execute the stored procedure
                Try
                    TPPDatabase.ExecuteStoredProc(clsCommand)
                    'Get the output parameter
                    If m_nID = 0 Then m_nID = CType(clsCommand.Parameters("@nPlayerID").Value, Integer)
                    If m_nEntryNumber = 0 Then m_nEntryNumber = CType(clsCommand.Parameters("@nEntryNumber").Value, Integer)
                Catch exError As Exception
                    ' The error is wrapped here and wrapped again by the outer handler, so
                    ' callers receive a TPPBusinessLayerException.
                    Throw New TPPBusinessLayerException(exError)
                End Try
                clsCommand.Dispose()
                clsCommand = Nothing
            End If

            'Trap any error    
        Catch exError As Exception
            'Throw the error
            Throw New TPPBusinessLayerException(exError)
        Finally
            If Not clsCommand Is Nothing Then clsCommand.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Remove the player from the database. There are a series of business rules to delete a player
    ''' from the database.  If any business rule is violated the function returns FALSE
    ''' </summary>
    ''' <returns>Boolean indicating success deleting the player</returns>
    Public Function Remove() As Boolean
        Dim clsCommand As SqlClient.SqlCommand = Nothing
        Dim bResult As Boolean

        'Wrapped in a try/catch
        Try
            'Create the command object
            clsCommand = New SqlClient.SqlCommand("PlayerDelete")
            With clsCommand
                .CommandText = "PlayerDelete"
                'Pass the player ID
                .Parameters.Add("@nPlayerID", m_nID)
                ' The removal result comes back as an integer; when converted to Boolean, any
                ' nonzero value means the business rules allowed the delete.
                .Parameters.Add("@bRemoved", SqlDbType.BigInt)
                .Parameters("@bRemoved").Direction = ParameterDirection.Output
                ' A timeout of 0 lets the delete run with no time limit.
                .CommandTimeout = 0 'no cap
            End With
            Try
                TPPDatabase.ExecuteStoredProc(clsCommand)
            Catch exError As Exception
                Throw New TPPBusinessLayerException(exError)
            End Try
            ' Deleted is set as soon as the procedure returns without an exception, whatever
            ' @bRemoved reports; the return value tells whether the row was removed.
            m_bDeleted = True
            bResult = CType(clsCommand.Parameters("@bRemoved").Value, Boolean)
            clsCommand.Dispose()
            clsCommand = Nothing
            Remove = bResult

            'Trap any errors
        Catch exError As Exception
            'Throw it
            Throw New TPPBusinessLayerException(exError)
        Finally
            If Not clsCommand Is Nothing Then clsCommand.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Loads the curent object with the player data from the database
    ''' </summary>
    ''' <param name="PlayerID">ID associated with the object to load</param>
    Protected Friend Sub Load(ByVal PlayerID As Integer)
        'Wrapped in a try/catch
        Try
            'Create a data table passing the player ID
            Dim dt As DataTable = modPlayerFunctions.GetPlayerDataTable(PlayerID)
            'Success?
            If dt.Rows.Count > 0 Then
                ' Only the first row is used. When no row comes back, the object is left
                ' unchanged, so a player built by New(PlayerID) keeps PlayerID 0.
                modPlayerFunctions.LoadPlayerObject(Me, dt.Rows(0))
            End If
            'Clear the objects
            dt.Dispose()
            dt = Nothing
        Catch exError As Exception
            Throw New TPPBusinessLayerException(exError)
        End Try

    End Sub

    'Utility function to accept all player values and set the local copies
    Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal szPrefix As String, ByVal szFirstName As String, ByVal szMiddleName As String, ByVal szLastName As String, ByVal szSuffix As String, ByVal nGender As TPPGender, ByVal bMember As Boolean, Optional ByVal nEntryNumber As Integer = 0, Optional ByVal nGARMEREXNumber As Integer = 0, Optional ByVal nLocalNumber As Integer = 0, Optional ByVal nAddressID As Integer = 0, Optional ByVal dtBirthdate As Date = #12/31/1899#, Optional ByVal nPro As TPPPro = TPPPro.Amateur, Optional ByVal nCaddieRequest As TPPCaddieRequest = TPPCaddieRequest.Walk, Optional ByVal szNamePhonics As String = Nothing, Optional ByVal szClubName As String = Nothing, Optional ByVal szLockerNumber As String = Nothing, Optional ByVal nIGNAssociation As Integer = 0, Optional ByVal szIGNNumber As String = Nothing, Optional ByVal szHometown As String = Nothing, Optional ByVal szSchool As String = Nothing, Optional ByVal szTeeTimePref As String = Nothing, Optional ByVal szTeamPref As String = Nothing, Optional ByVal szFlightPref As String = Nothing, Optional ByVal szPairingPref As String = Nothing, Optional ByVal objPhoto As Object = Nothing, Optional ByVal szOptionalField1 As String = Nothing, Optional ByVal szOptionalField2 As String = Nothing, Optional ByVal szOptionalField3 As String = Nothing, Optional ByVal szOptionalField4 As String = Nothing, Optional ByVal bDeleted As Boolean = False)
        ' This only assigns fields and never touches the database; m_objAddress is not reset,
        ' so the caller must not rely on a cached address here.
        m_nID = nID
        m_bDeleted = bDeleted
        m_szPrefix = szPrefix
        m_szFirstName = szFirstName
        m_szMiddleName = szMiddleName
        m_szLastName = szLastName
        m_szSuffix = szSuffix
        m_nGender = nGender
        m_bMember = bMember
        m_nAddressID = nAddressID
        ' The default #12/31/1899# matches the "no birthdate" value tested in
        ' UpdatePlayerRecord.
        m_dtBirthdate = dtBirthdate
        m_nPro = nPro
        m_nEntryNumber = nEntryNumber
        m_nLocalNumber = nLocalNumber
        m_nGARMEREXNumber = nGARMEREXNumber
        m_nCaddieRequest = nCaddieRequest
        m_szNamePhonics = szNamePhonics
        m_szClubName = szClubName
        m_szLockerNumber = szLockerNumber
        m_nIGNAssociation = nIGNAssociation
        m_szIGNNumber = szIGNNumber
        m_szHometown = szHometown
        m_szSchool = szSchool
        m_szTeeTime = szTeeTimePref
        m_szTeam = szTeamPref
        m_szFlight = szFlightPref
        m_szPairing = szPairingPref
        m_Photo = objPhoto
        m_szOptionalField(0) = szOptionalField1
        m_szOptionalField(1) = szOptionalField2
        m_szOptionalField(2) = szOptionalField3
        m_szOptionalField(3) = szOptionalField4
    End Sub

    ''' <summary>
    ''' Only the photo reference is released; the class holds no connection or command between
    ''' calls.
    ''' </summary>
    Public Overridable Overloads Sub Dispose() Implements System.IDisposable.Dispose
        m_Photo = Nothing
    End Sub

    ''' <summary>
    ''' This gives a blank object with ID 0 that is not saved; the assembly fills it through
    ''' LoadValues.
    ''' </summary>
    Friend Sub New()
    End Sub

    ''' <summary>
    ''' Constructs an object using the ID as an identifier to load the data from the database
    ''' </summary>
    ''' <param name="PlayerID">ID used to identify the record to load and populate the object</param>
    Public Sub New(ByVal PlayerID As Integer)
        MyBase.New()

        ' A missing player does not raise an error; PlayerID stays 0.
        Load(PlayerID)

    End Sub

    ''' <summary>
    ''' Creates a new CPlayer object build from the player component variables
    ''' </summary>
    ''' <remarks>Saves the current player to the database when creating it</remarks>
    Public Sub New(ByVal Prefix As String, ByVal FirstName As String, ByVal MiddleName As String, ByVal LastName As String, ByVal Suffix As String, ByVal Gender As TPPGender, ByVal Member As Boolean, Optional ByVal EntryNumber As Integer = 0, Optional ByVal GARMEREXNumber As Integer = 0, Optional ByVal LocalNumber As Integer = 0, Optional ByVal AddressObj As CAddress = Nothing, Optional ByVal Birthdate As Date = #12/31/1899#, Optional ByVal Pro As TPPPro = TPPPro.Amateur, Optional ByVal CaddieRequest As TPPCaddieRequest = TPPCaddieRequest.Walk, Optional ByVal NamePhonics As String = Nothing, Optional ByVal ClubName As String = Nothing, Optional ByVal LockerNumber As String = Nothing, Optional ByVal IGNAssociation As Integer = 0, Optional ByVal IGNNumber As String = Nothing, Optional ByVal Hometown As String = Nothing, Optional ByVal School As String = Nothing, Optional ByVal TeeTimePref As String = Nothing, Optional ByVal TeamPref As String = Nothing, Optional ByVal FlightPref As String = Nothing, Optional ByVal PairingPref As String = Nothing, Optional ByVal Photo As Object = Nothing, Optional ByVal OptionalField1 As String = Nothing, Optional ByVal OptionalField2 As String = Nothing, Optional ByVal OptionalField3 As String = Nothing, Optional ByVal OptionalField4 As String = Nothing)
        MyBase.New()

        'Set the local variables
        Dim nAddressID As Integer
        If AddressObj Is Nothing Then
            nAddressID = 0
        Else
            nAddressID = AddressObj.AddressID
        End If
        ' The arguments are positional and must follow LoadValues' parameter order. ID 0 makes
        ' the following Update insert a new row, so this constructor writes to the database
        ' and throws if the save fails.
        LoadValues(0, Prefix, FirstName, MiddleName, LastName, Suffix, Gender, Member, EntryNumber, GARMEREXNumber, LocalNumber, nAddressID, Birthdate, Pro, CaddieRequest, NamePhonics, ClubName, LockerNumber, IGNAssociation, IGNNumber, Hometown, School, TeeTimePref, TeamPref, FlightPref, PairingPref, Photo, OptionalField1, OptionalField2, OptionalField3, OptionalField4)

        'Save this record
        Update()

    End Sub

    Friend Sub New(ByVal NoSave As Boolean)
        MyBase.New()
        ' With NoSave set to True, every later Update call is skipped.
        m_bNoSave = NoSave
    End Sub

    'Utility function which accepts various elements of a player and bit by bit overwites those 
    'that are populated (used by Roster Utilities)
    Public Sub UpdatePlayerRecord(ByVal bOverwrite As Boolean, ByVal nGARMEREXNumber As Integer, ByVal nLocalNumber As Integer, ByVal szClubName As String, ByVal szLockerNumber As String, ByVal nIGNAssociation As Integer, ByVal szIGNNumber As String, ByVal nGender As TPPGender, ByVal szOptional1 As String, ByVal szOptional2 As String, ByVal szOptional3 As String, ByVal szOptional4 As String, ByVal szAddress As String, ByVal szCity As String, ByVal szState As String, ByVal szZip As String, ByVal szPhone As String, ByVal szFax As String, ByVal szEmail As String, ByVal dtBirth As Date)
        Dim fAddressObj As CAddress
        Dim objAddress As CAddress
        'Overwrite
        If bOverwrite Then
            'Set the values regardless of what is already there being careful not to overwrite any ID values
            If dtBirth <> #12/31/1899# Then m_dtBirthdate = dtBirth
            ' In overwrite mode, zero or negative numbers and empty strings count as "not
            ' supplied", so they never clear a stored value. For example, nLocalNumber = 0
            ' leaves m_nLocalNumber as it is.
            If nGARMEREXNumber > 0 Then m_nGARMEREXNumber = nGARMEREXNumber
            If nLocalNumber > 0 Then m_nLocalNumber = nLocalNumber
            If Not General.StringEmpty(szClubName) Then m_szClubName = szClubName
            If Not General.StringEmpty(szLockerNumber) Then m_szLockerNumber = szLockerNumber
            If nIGNAssociation > 0 Then m_nIGNAssociation = nIGNAssociation
            If Not General.StringEmpty(szIGNNumber) Then m_szIGNNumber = szIGNNumber
            ' Mixed (the unset value) is treated as "not supplied" and does not replace a known gender.
            If nGender <> TPPGender.Mixed Then m_nGender = nGender
            If Not General.StringEmpty(szOptional1) Then m_szOptionalField(0) = szOptional1
            If Not General.StringEmpty(szOptional2) Then m_szOptionalField(1) = szOptional2
            If Not General.StringEmpty(szOptional3) Then m_szOptionalField(2) = szOptional3
            If Not General.StringEmpty(szOptional4) Then m_szOptionalField(3) = szOptional4

            'Update the address if necessary
            If (Not szAddress Is Nothing AndAlso szAddress.Length > 0) OrElse (Not szCity Is Nothing AndAlso szCity.Length > 0) OrElse (Not szState Is Nothing AndAlso szState.Length > 0) OrElse (Not szFax Is Nothing AndAlso szFax.Length > 0) OrElse (Not szPhone Is Nothing AndAlso szPhone.Length > 0) OrElse (Not szZip Is Nothing AndAlso szZip.Length > 0) OrElse (Not szEmail Is Nothing AndAlso szEmail.Length > 0) Then
                'Address ojbect
                If Address Is Nothing Then Address = New CAddress(szAddress, szCity, szState, szZip, szPhone, szFax, szEmail)
                fAddressObj = Address
                'Overwrite all valid values and save it
                With fAddressObj
                    ' Only the non-empty incoming address parts replace the stored ones; the
                    ' others are kept. The address is saved before the player.
                    If Not General.StringEmpty(szAddress) Then .Address = szAddress
                    If Not General.StringEmpty(szCity) Then .City = szCity
                    If Not General.StringEmpty(szState) Then .State = szState
                    If Not General.StringEmpty(szFax) Then .Fax = szFax
                    If Not General.StringEmpty(szPhone) Then .Phone = szPhone
                    If Not General.StringEmpty(szZip) Then .Zip = szZip
                    If Not General.StringEmpty(szEmail) Then .Email = szEmail
                    .Update()
                End With
            End If

            'update only fields not already populated
        Else
            'Save the values for those fields that are currently empty
            If m_dtBirthdate = #12/31/1899# Then m_dtBirthdate = dtBirth
            ' Fill mode replaces only values that are 0, empty or Nothing, leaving populated
            ' fields untouched. Gender is never changed in this mode.
            If m_nGARMEREXNumber = 0 Then m_nGARMEREXNumber = nGARMEREXNumber
            If m_nLocalNumber = 0 Then m_nLocalNumber = nLocalNumber
            If m_szClubName Is Nothing OrElse m_szClubName.Length = 0 Then m_szClubName = szClubName
            If m_szLockerNumber Is Nothing OrElse m_szLockerNumber.Length = 0 Then m_szLockerNumber = szLockerNumber
            If m_nIGNAssociation = 0 Then m_nIGNAssociation = nIGNAssociation
            If m_szIGNNumber Is Nothing OrElse m_szIGNNumber.Length = 0 Then m_szIGNNumber = szIGNNumber
            If General.StringEmpty(m_szOptionalField(0)) Then m_szOptionalField(0) = szOptional1
            If General.StringEmpty(m_szOptionalField(1)) Then m_szOptionalField(1) = szOptional2
            If General.StringEmpty(m_szOptionalField(2)) Then m_szOptionalField(2) = szOptional3
            If General.StringEmpty(m_szOptionalField(3)) Then m_szOptionalField(3) = szOptional4

            'Add or update the address if necessary (careful not to overwrite any valid values)
            If (Not szAddress Is Nothing AndAlso szAddress.Length > 0) OrElse (Not szCity Is Nothing AndAlso szCity.Length > 0) OrElse (Not szState Is Nothing AndAlso szState.Length > 0) OrElse (Not szFax Is Nothing AndAlso szFax.Length > 0) OrElse (Not szPhone Is Nothing AndAlso szPhone.Length > 0) OrElse (Not szZip Is Nothing AndAlso szZip.Length > 0) OrElse (Not szEmail Is Nothing AndAlso szEmail.Length > 0) Then
                'Address ojbect
                If Address Is Nothing Then Address = New CAddress(szAddress, szCity, szState, szZip, szPhone, szFax, szEmail)
                objAddress = Address
                'Overwrite all valid values and save it
                With objAddress
                    ' A stored address part is replaced only when it is blank, so values
                    ' already on the address always win over the incoming ones.
                    If .Address Is Nothing OrElse .Address.Length = 0 Then .Address = szAddress
                    If .City Is Nothing OrElse .City.Length = 0 Then .City = szCity
                    If .State Is Nothing OrElse .State.Length = 0 Then .State = szState
                    If .Fax Is Nothing OrElse .Fax.Length = 0 Then .Fax = szFax
                    If .Phone Is Nothing OrElse .Phone.Length = 0 Then .Phone = szPhone
                    If .Zip Is Nothing OrElse .Zip.Length = 0 Then .Zip = szZip
                    If .Email Is Nothing OrElse .Email.Length = 0 Then .Email = szEmail
                    ' The address is saved only when at least one of the seven incoming
                    ' address parts is non-empty. The player record is saved afterwards in
                    ' both modes, even if nothing changed.
                    .Update()
                End With
            End If
        End If

        'Save the record
        Update()
    End Sub
End Class
