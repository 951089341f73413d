' Wraps a native dial-up library to list modems, read one country's access phone numbers, dial and
' hang up a connection, and download a refreshed phone list file. New finds the install folder,
' loads the library from there and calls StartServer, which sets the API version, reads login
' fields from an encoded file and scans modems. StartConnection registers ConnectCallback and
' starts dialing. Native callbacks write into the shared m_objStatus, and a 100 ms timer raises
' StatusChanged with it; once a connection is up, the timer also starts the phone list download.
' Dispose stops the API before it frees the library.
Imports GARMEREX.Infrastructure.Utilities.General
Imports Microsoft.Win32
Imports System.Globalization
Imports System.Runtime.InteropServices

#Region "Definitions and Declarations"

''' <summary>
''' Phone-number record returned by GetPhoneData; each text field comes from a fixed-width native
''' field with NUL characters turned to spaces and trimmed, and TollFlag is True when the native
''' byte is nonzero.
''' </summary>
Public Structure GHINATTPhoneNumber
    Dim State As String
    Dim City As String
    Dim PhoneNumber As String
    Dim Comment As String
    Dim Distance As String
    Dim Zone As String
    Dim TollFlag As Boolean
End Structure

#End Region

''' <summary>
''' Holds a loaded native module handle and a timer, so callers must Dispose it; every native call
''' goes through the Declare functions near the end of the class and shares that library's
''' process-wide state.
''' </summary>
Friend Class CATT : Implements IDisposable

#Region "Definitions and Declarations"

    ''' <summary>
    ''' Signature the native library calls back with a packed status code; NetAPI5_State and
    ''' NetAPI5_Error split that code into its state part and its error part.
    ''' </summary>
    Public Delegate Function DelegateStatus(ByVal nStatus As Integer) As Integer

    ''' <summary>
    ''' Raised on every timer tick, not only when something changes, and always carries the current
    ''' m_objStatus.
    ''' </summary>
    Public Event StatusChanged(ByVal sender As Object, ByVal e As ATTStatusChanges)
    ''' <summary>
    ''' Created in New with a 100 ms interval and left disabled; StartConnection enables it, and
    ''' Disconnect and StopServer disable it.
    ''' </summary>
    Private WithEvents m_objTimerAsync As Timers.Timer

    Private Const mc_szModemTypeAsync As String = "AX"
    Private Const mc_szModemTypeBoth As String = "AXD"
    Private Const mc_szModemTypeISDN As String = "XD"
    Private Const mc_szServiceInternet As String = "internet"
    Private Const mc_szServiceSecure As String = "secureip"
    Private Const mc_szServiceDualAccess As String = "dualaccess"
    Private Const mc_szServiceFixedIp As String = "fixedip"
    Private Const mc_szServiceFixedIp3d As String = "3d"
    Private Const mc_szServiceVpnIpsec As String = "vi"
    Private Const mc_szServiceVpnIpsecDa As String = "vida"
    Private Const mc_szServiceVpnPptp As String = "vp"
    Private Const mc_szServiceVpnPptpMp As String = "vpm"
    Private Const mc_szServiceDefault As String = "default"
    ''' <summary>
    ''' Looked for inside the names of files the library reports, to pick the phone list to
    ''' download.
    ''' </summary>
    Private Const mc_szPhoneList As String = "phonelst.ph1"

    Private Const mc_szDNS1 As String = "165.87.13.129"
    Private Const mc_szDNS2 As String = "165.87.194.244"

    ''' <summary>
    ''' Number last passed to StartConnection; StateString appends it to the dialing message.
    ''' </summary>
    Private m_szPhone As String

    Private m_szInstallPath As String
    ''' <summary>
    ''' Last raw code seen by ConnectCallback; StartConnection sets -999 here, and the field keeps
    ''' that value until the first callback of the new connection arrives.
    ''' </summary>
    Private m_nStatus As Integer
    ''' <summary>
    ''' Makes StartServer run its setup only once per start, and lets StopServer call DisableAPI
    ''' only after a start.
    ''' </summary>
    Private m_bStarted As Boolean
    ''' <summary>
    ''' Set only when a phone list download is started, and never cleared in this class, so the
    ''' timer starts a download at most once per instance.
    ''' </summary>
    Private m_bPhoneBook As Boolean
    ''' <summary>
    ''' The timer handler takes this with TryEnter, so a tick that arrives while another tick is
    ''' still inside GetNewPhoneList skips the download check instead of blocking.
    ''' </summary>
    Private ReadOnly m_objPhoneBookLock As New Object
    Private m_objStatus As ATTStatusChanges
    ''' <summary>
    ''' Module handle from LoadLibrary in New; zero means not loaded, and Dispose frees it only when
    ''' nonzero.
    ''' </summary>
    Private m_nLibraryPointer As Integer
    ''' <summary>
    ''' HKLM subkey read in New for the folder that holds the native library and the login file.
    ''' </summary>
    Friend Const RegistryATTKey As String = "Software\ELDETIA\GARMEREX Communications"
    Private Const mc_szRegistryATTValue As String = "DataPathInstall"

    ''' <summary>
    ''' Both delegates are kept in fields because the library keeps the callback pointers after
    ''' ConnectStatus and UpdateStatus return; a delegate held only by a local could be garbage
    ''' collected while native code still calls it.
    ''' </summary>
    Private m_delConnect As New DelegateStatus(AddressOf ConnectCallback)
    Private m_delUpdate As New DelegateStatus(AddressOf UpdateCallback)

    Private m_nAreaCode As Integer
    Private m_nExchange As Integer

    ''' <summary>
    ''' Set by SetModemData at start and by GetPhoneData, and read through PhoneNumberCount; it is
    ''' zero before either runs.
    ''' </summary>
    Private m_nPhoneNumberCount As Integer

    ' modem data
    Private m_ModemData() As String
    ' phone data
    Private m_objPhoneList() As GHINATTPhoneNumber
    ''' <summary>
    ''' Filled by GetLoginInfo during StartServer; account, user and password are then copied into
    ''' each connect request.
    ''' </summary>
    Private m_szAccount As String
    Private m_szUser As String
    Private m_szPassword As String
    Private m_szIP As String
    Private m_szPort As String

    Friend Const TollFreeWarningMessage As String = "A toll free number is provided for clubs that do not have a local number.  We strongly recommend the use of local access numbers for each location, as the performance and satisfactory level are much greater than that of a toll free number.  If no local number is available and you must use a toll free number, please check back periodically for phone list updates."

    ''' <summary>
    ''' These layouts use 4-byte packing and ANSI text, so each ByValTStr field takes exactly
    ''' SizeConst bytes, and the Padding fields round the struct to a multiple of 4: here 4 + 80 +
    ''' 17 + 3 = 104 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4)> _
    Private Structure API5Modem
        Dim Size As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Dim ModemName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=17)> Dim ModemType As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=3)> Dim Padding As String
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=4)> _
    Private Structure API5Connect
        Dim Size As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Dim PhoneNumber As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=4)> Dim NetworkId As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Dim ModemName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)> Dim Service As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=10)> Dim Account As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Dim UserId As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Dim Password As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Dim NewPassword As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)> Dim Dns1 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)> Dim Dns2 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)> Dim Wins1 As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)> Dim Wins2 As String
        ''' <summary>
        ''' StartConnection sets all three flag bytes to 0.
        ''' </summary>
        Dim IpxSpxFlag As Byte
        Dim NetBeuiFlag As Byte
        Dim LanLogonFlag As Byte
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=3)> Dim Padding As String
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=4)> _
    Private Structure API5Filter
        Dim Size As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Dim Feature As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=8)> Dim ModemType As String
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=4)> _
    Private Structure API5Number
        Dim Size As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=60)> Dim RegionName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=24)> Dim PhoneNumber As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=60)> Dim CityName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=60)> Dim Comment As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=4)> Dim NetworkId As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=10)> Dim Distance As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=16)> Dim Zone As String
        Dim ASyncFlag As Byte
        Dim IsdnFlag As Byte
        Dim TollFlag As Byte
        Dim HelpFlag As Byte
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=2)> Dim Padding As String
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=4)> _
    Private Structure API5_File
        Dim Size As Integer
        Dim FileSize As Integer
        Dim DaysLeft As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=20)> Dim FileTime As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Dim FileName As String
    End Structure

    <StructLayout(LayoutKind.Sequential, Pack:=4)> _
    Private Structure API5Country
        Dim Size As Integer
        Dim IsoCode As Integer
        Dim TapiCode As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=6)> Dim ExitPrefix As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=6)> Dim EntryPrefix As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=6)> Dim DeletePrefix As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=60)> Dim CountryName As String
    End Structure


#End Region

#Region "Public Methods and Properties"

#Region "Public Functions"

    ''' <summary>
    ''' Order matters: StopServer calls DisableAPI inside the library, so it has to run before
    ''' FreeLibrary unloads that library; the timer is disposed last.
    ''' </summary>
    Friend Sub Dispose() Implements IDisposable.Dispose
        StopServer()
        If (0 <> m_nLibraryPointer) Then
            FreeLibrary(m_nLibraryPointer)
        End If
        m_nLibraryPointer = 0
        If (m_objTimerAsync IsNot Nothing) Then
            m_objTimerAsync.Dispose()
        End If
        m_objTimerAsync = Nothing
    End Sub
    ''' <summary>
    ''' Runs the same download check as the timer, without taking the lock; it does nothing unless
    ''' the status shows a connection and no finished download.
    ''' </summary>
    Public Sub GetPhoneList()
        GetNewPhoneList()
    End Sub

    ''' <summary>
    ''' Returns the same array SetModemData filled during StartServer.
    ''' </summary>
    Public Function GetCurrentModemData() As String()
        Return m_ModemData
    End Function

    ''' <summary>
    ''' Finds the country entry, reads each of its phone numbers into m_objPhoneList and returns
    ''' that array; if the matching country is the third one, index 2, its count and entries are
    ''' read.
    ''' </summary>
    Public Function GetPhoneData() As GHINATTPhoneNumber()
        Dim nItemCount As Integer
        Dim nCount As Integer
        Dim nResult As Integer
        Dim nIndex As Integer
        Dim compareinfo As System.Globalization.CompareInfo = _
         System.Globalization.CultureInfo.CurrentCulture.CompareInfo
        Dim edCountry As CATT.API5Country
        Dim edFilter As CATT.API5Filter
        Dim edNumber As CATT.API5Number

        ' Same filter as in SetModemData, async modem type plus a fixed feature string; the
        ' country count depends on it.
        With edFilter
            .Feature = "+IP2+AGN"
            .ModemType = mc_szModemTypeAsync
        End With

        ' Get a  count of the countries
        nItemCount = GetPhoneCountryCount(edFilter)

        ' The match is a case-insensitive substring test in the current culture, and the first
        ' match wins; if no name matches, nCount stays 0 and the first country's numbers are read.
        For nIndex = 0 To nItemCount - 1
            'Get information about the country 
            nResult = GetPhoneCountryData(nIndex, edCountry)
            If (compareinfo.IndexOf(edCountry.CountryName, "United States", CompareOptions.IgnoreCase) >= 0) Then
                nCount = nIndex
                Exit For
            End If
        Next nIndex

        ' get number of phone numbers
        nItemCount = GetPhoneNumberCount(nCount)
        ' Also refreshes the value that PhoneNumberCount reports.
        m_nPhoneNumberCount = nItemCount

        ' A count of 0 gives ReDim(-1), an empty array, and the loop below then does not run.
        ReDim m_objPhoneList(nItemCount - 1)

        For nIndex = 0 To nItemCount - 1
            'Get information about the phone number
            nResult = GetPhoneNumberData(nIndex, edNumber)
            With m_objPhoneList(nIndex)
                .State = CTrim(edNumber.RegionName)
                .City = CTrim(edNumber.CityName)
                .PhoneNumber = CTrim(edNumber.PhoneNumber)
                .Comment = CTrim(edNumber.Comment)
                .Distance = CTrim(edNumber.Distance)
                .Zone = CTrim(edNumber.Zone)
                ' Convert.ToBoolean on a Byte gives True for any nonzero value.
                .TollFlag = Convert.ToBoolean(edNumber.TollFlag)
            End With
        Next nIndex

        Return m_objPhoneList
    End Function

    ''' <summary>
    ''' Turns a packed status code into its description and, as a side effect, sets flags on
    ''' m_objStatus for the authenticating, connected, disconnected and updated states. Any
    ''' exception is swallowed, and the result is then Nothing or the bare description.
    ''' </summary>
    Friend Function StateString(ByVal nStatus As Integer) As String
        Dim szState As String = Nothing

        Try

            Dim objState As NetAPI5State = NetAPI5_State(nStatus)
            szState = EnumeratedTypeGetDescription(objState)

            Select Case objState
                Case NetAPI5State.ConnectDialing
                    ' The stored number is appended straight after the description, with no
                    ' separator.
                    szState = String.Format("{0}{1}", szState, m_szPhone)
                Case NetAPI5State.ConnectAuthenticatingDial
                    m_objStatus.CanDisconnect = True
                Case NetAPI5State.ConnectConnected
                    m_objStatus.Connected = True
                Case NetAPI5State.ConnectDisconnected
                    m_objStatus.Connected = False
                Case NetAPI5State.UpdateUpdated
                    m_objStatus.Downloaded = True
            End Select

        Catch
        End Try

        Return szState

    End Function

    ''' <summary>
    ''' Describes only the error part, nStatus Mod 1000; if the lookup throws, the function ends
    ''' without a Return and yields Nothing.
    ''' </summary>
    Friend Function ErrorString(ByVal nStatus As Integer) As String
        Dim objError As NetAPI5Error

        Try
            objError = NetAPI5_Error(nStatus)
            Return EnumeratedTypeGetDescription(objError)
        Catch
        End Try

    End Function

    ''' <summary>
    ''' Builds the connect request from the stored login fields and the given modem and number,
    ''' enables the timer, registers the connect callback, then starts dialing; callers learn the
    ''' outcome only through StatusChanged and Status.
    ''' </summary>
    Public Sub StartConnection(ByVal szModem As String, ByVal szPhoneNumber As String) 'szPhoneNumber is used when multiple phone numbers are present for a location
        Dim edActions As CATT.API5Connect
        Dim nReturnCode As Integer

        'the unused phone number parameters for port, locationname, locationid, linecount
        m_szPhone = szPhoneNumber 'uses the phone number supplied by the caller
        ' Clears flags left from an earlier connection before the new callbacks start arriving.
        m_objStatus.Reset()
        m_nStatus = -999

        ' Each string below gets a NUL appended, so the native side sees a terminated C string
        ' within its fixed-width field.
        Dim szNull As Char = Convert.ToChar(0)

        ' now do a connect
        'Corresponding structure
        'Typedef struct {
        '    long      Size;                              /* Size of gathered information and this structure             */
        '    char      PhoneNumber[API5_LIMIT_PHONENUM];  /* The phone number to dial (MUST be 32 chars)                 */
        '    char      NetworkId[API5_LIMIT_NETWORKID];   /* New Network ID for data service (or "" for same as current)*/
        '    char      ModemName[API5_LIMIT_MODEMNAME];   /* New modem name for data service (or "" for same as current)*/
        '    char      Service[API5_LIMIT_SERVICE];       /* The service name (internet vpnipsec)                        */
        '    char      Account[API5_LIMIT_NETWORKID];     /* The account ID for the service                             */
        '    char      UserId[API5_LIMIT_USERID];         /* The user ID on the server                                   */
        '    char      Password[API5_LIMIT_PASSWORD];     /* The password used to log on with                            */
        '    char      NewPassword[API5_LIMIT_PASSWORD];  /* The new password to set if server return PREV_FAILED        */
        '    char      Dns1[API5_LIMIT_DNS];              /* Primary DNS server for Win95/98                             */
        '    char      Dns2[API5_LIMIT_DNS];              /* Secondary DNS server for Win95/98                           */
        '    char      Wins1[API5_LIMIT_DNS];             /* Primary WINS server for Win95/98                            */
        '    char      Wins2[API5_LIMIT_DNS];             /* Secondary WINS server for Win95/98                          */
        '}API5_CONNECT, *PAPI5_CONNECT;


        ' actions
        'Typedef struct {
        '    long      Size;                              /* Size of gathered information and this structure              */
        '    long      FileSize;                          /* Total size of the file                                       */
        '    long      DaysLeft;                          /* Number of days left before file expires on the network      */
        '    char      FileTime[API5_LIMIT_FILETIME];     /* The time that the file was last modified on the remote server*/
        '    char      FileName[API5_LIMIT_FILENAME];     /* The name of the file                                         */
        '}API5_FILE, *PAPI5_FILE;


        edActions.Size = 504
        ' The Size value set just above is the 504-byte ANSI marshalled size of API5Connect.
        edActions.Account = String.Format("{0}{1}", m_szAccount, szNull)
        edActions.Dns1 = String.Format("{0}{1}", mc_szDNS1, szNull)
        edActions.Dns2 = String.Format("{0}{1}", mc_szDNS2, szNull)
        edActions.IpxSpxFlag = 0
        edActions.LanLogonFlag = 0
        edActions.NetBeuiFlag = 0
        edActions.ModemName = String.Format("{0}{1}", szModem, szNull)
        edActions.UserId = String.Format("{0}{1}", m_szUser, szNull)
        edActions.Service = String.Format("{0}{1}", mc_szServiceInternet, szNull)
        edActions.PhoneNumber = String.Format("{0}{1}", szPhoneNumber, szNull)
        edActions.Password = String.Format("{0}{1}", m_szPassword, szNull)
        ' Enabled before dialing, so StatusChanged starts relaying m_objStatus while the callback
        ' fills it.
        m_objTimerAsync.Enabled = True

        ' Registering the callback before ConnectStart lets ConnectCallback receive the first
        ' states that dialing produces.
        nReturnCode = ConnectStatus(m_delConnect)
        nReturnCode = ConnectStart(edActions)


    End Sub

    ''' <summary>
    ''' Stops the timer, asks the library to hang up, then pumps messages and returns only once a
    ''' callback has set Connected to False.
    ''' </summary>
    Public Sub Disconnect()

        If (m_objTimerAsync IsNot Nothing) Then
            m_objTimerAsync.Enabled = False
        End If

        Dim nReturnCode As Integer = ConnectEnd()

        While (m_objStatus.Connected)
            ' DoEvents keeps the caller's message loop running while the callback thread changes
            ' the flag.
            System.Windows.Forms.Application.DoEvents()
        End While

    End Sub

    ''' <summary>
    ''' The version is set before any other call, then the login fields are read and the modems
    ''' scanned; further calls do nothing until StopServer clears m_bStarted.
    ''' </summary>
    Public Sub StartServer()
        If (Not m_bStarted) Then
            Dim nReturnCode As Integer
            ' The version string is NUL-terminated for the native call.
            Dim NetApiVersion As String = "1.03" & Convert.ToChar(0)
            nReturnCode = SetNetApiVersion(NetApiVersion)

            ' get login info
            GetLoginInfo(m_szAccount, m_szUser, m_szPassword, m_szIP, m_szPort)


            ' gather modem data
            SetModemData()

            m_bStarted = True
        End If

    End Sub
    ''' <summary>
    ''' DisableAPI runs only after StartServer; the timer is disabled in either case.
    ''' </summary>
    Public Sub StopServer()
        If (m_bStarted) Then
            Call DisableAPI()
        End If
        m_objTimerAsync.Enabled = False
        m_bStarted = False

    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns m_objStatus, which the native callbacks keep changing from another thread.
    ''' </summary>
    Public ReadOnly Property Status() As ATTStatusChanges
        Get
            Return m_objStatus
        End Get
    End Property

    Public ReadOnly Property Account() As String
        Get
            Return m_szAccount
        End Get
    End Property
    ''' <summary>
    ''' Not cached: each read enumerates the library's files again.
    ''' </summary>
    Public ReadOnly Property PhonelistUpdate() As Boolean
        Get
            Return CheckPhoneListUpdate()
        End Get
    End Property

    Public ReadOnly Property User() As String
        Get
            Return m_szUser
        End Get
    End Property
    Public ReadOnly Property Password() As String
        Get
            Return m_szPassword

        End Get
    End Property

    Public WriteOnly Property AreaCode() As Integer
        Set(ByVal Value As Integer)
            m_nAreaCode = Value
        End Set
    End Property

    Public WriteOnly Property Exchange() As Integer
        Set(ByVal Value As Integer)
            m_nExchange = Value
        End Set
    End Property
    Public ReadOnly Property IPAddress() As String
        Get
            Return m_szIP
        End Get
    End Property

    Public ReadOnly Property Port() As String
        Get
            Return m_szPort
        End Get
    End Property


    ''' <summary>
    ''' Zero until SetModemData or GetPhoneData has run.
    ''' </summary>
    Public ReadOnly Property PhoneNumberCount() As Integer
        Get
            Return m_nPhoneNumberCount
        End Get
    End Property

#End Region

#End Region

#Region "Private Methods and Properties"

#Region "Private Functions"

    ''' <summary>
    ''' Codes of one million or more carry the state in their upper digits and are divided by 1000;
    ''' smaller codes are used as they are. For example, 5012034 gives state 5012, while 3012 stays
    ''' 3012 because 3012 \ 1000 = 3.
    ''' </summary>
    Private Function NetAPI5_State(ByVal nStatus As Integer) As NetAPI5State
        If (nStatus \ 1000 >= 1000) Then
            nStatus = nStatus \ 1000
        End If
        Return CType(nStatus, NetAPI5State)

    End Function

    ''' <summary>
    ''' The error part is the last three decimal digits: 5012034 Mod 1000 = 34, and a code ending in
    ''' 000 gives 0.
    ''' </summary>
    Private Function NetAPI5_Error(ByVal nStatus As Integer) As NetAPI5Error

        Return CType(nStatus Mod 1000, NetAPI5Error)

    End Function

    ''' <summary>
    ''' Stores each modem name in m_ModemData, then repeats the United States lookup from
    ''' GetPhoneData only to record the phone number count; no phone records are kept here.
    ''' </summary>
    Private Sub SetModemData()
        Dim nItemCount As Integer
        Dim edInfo As CATT.API5Modem
        Dim nCount As Integer
        Dim nIndex As Integer
        Dim nResult As Integer
        Dim compareinfo As System.Globalization.CompareInfo = _
         System.Globalization.CultureInfo.CurrentCulture.CompareInfo
        Dim edCountry As CATT.API5Country
        Dim edFilter As CATT.API5Filter

        ' grab modem data
        With edFilter
            .Feature = "+IP2+AGN"
            .ModemType = mc_szModemTypeAsync
        End With

        'Get a  count of the modems
        nItemCount = GetModemCount

        ' As in GetPhoneData, a count of 0 gives an empty array.
        ReDim m_ModemData(nItemCount - 1)

        For nIndex = 0 To nItemCount - 1
            'Get information about the modem
            nResult = GetModemData(nIndex, edInfo)
            ' Unlike the phone fields, modem names are not passed through CTrim.
            m_ModemData(nIndex) = edInfo.ModemName
        Next nIndex


        ' get phone list
        ' Get a  count of the countries
        nItemCount = GetPhoneCountryCount(edFilter)

        For nIndex = 0 To nItemCount - 1
            'Get information about the country 
            nResult = GetPhoneCountryData(nIndex, edCountry)
            If (compareinfo.IndexOf(edCountry.CountryName, "United States", CompareOptions.IgnoreCase) >= 0) Then
                nCount = nIndex
                Exit For
            End If
        Next nIndex

        ' get number of phone numbers
        nItemCount = GetPhoneNumberCount(nCount)
        m_nPhoneNumberCount = nItemCount

    End Sub
    ''' <summary>
    ''' Returns the library's phone number count for one country index.
    ''' </summary>
    Private Function GetPhoneCount(ByVal nCountryId As Integer) As Integer
        Dim nItemCount As Integer

        ' Get a  count of the phone numbers
        nItemCount = GetPhoneNumberCount(nCountryId)

        Return nItemCount

    End Function

    ''' <summary>
    ''' The library calls this on its own thread for each connect state change. It stores the raw
    ''' code, builds the message from the state part, sets Connected and Disconnected, and adds the
    ''' error text when the error part is not OK. It has no Return, so the native side receives 0.
    ''' </summary>
    Private Function ConnectCallback(ByVal nStatus As Integer) As Integer
        ' this callback occurs every time the state changes
        ' it is run in a different thread, so do no user interface calls here
        ' modify public variable, or local static variable so that the caller
        ' function can use it
        Dim nState As NetAPI5State
        Dim nError As NetAPI5Error

        nState = NetAPI5_State(nStatus)

        ' store status in structure
        m_nStatus = nStatus

        ' StateString sets some of the same flags, so the Select below repeats that work and also
        ' sets Disconnected.
        m_objStatus.Message = StateString(nState)

        Select Case nState
            Case NetAPI5State.ConnectConnected
                m_objStatus.Connected = True
            Case NetAPI5State.ConnectDisconnected
                m_objStatus.Connected = False
                m_objStatus.Disconnected = True
        End Select

        nError = NetAPI5_Error(nStatus)
        If (nError <> NetAPI5Error.API5ErrorOK) Then
            ' The message becomes the state text, a colon and space, then the error description.
            m_objStatus.Message = String.Format("{0}: {1}", m_objStatus.Message, ErrorString(nStatus))
        End If


    End Function


    ''' <summary>
    ''' The library calls this during the phone list download; StateString sets Downloaded when the
    ''' updated state arrives, which keeps GetNewPhoneList from starting another download.
    ''' </summary>
    Private Function UpdateCallback(ByVal nStatus As Integer) As Integer
        ' this callback occurs every time the state changes
        ' it is run in a different thread, so do no user interface calls here
        ' modify public variable, or local static variable so that the caller
        ' function can use it
        m_objStatus.Message = StateString(nStatus)
    End Function

    ''' <summary>
    ''' Runs on a thread-pool thread every 100 ms while enabled. m_bPhoneBook is checked both before
    ''' and after taking the lock, so only one tick starts a download. StatusChanged is raised on
    ''' every tick on that pool thread, so handlers that touch forms have to marshal to the UI
    ''' thread.
    ''' </summary>
    Private Sub m_objTimerAsync_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles m_objTimerAsync.Elapsed
        If (Not m_bPhoneBook) AndAlso Threading.Monitor.TryEnter(m_objPhoneBookLock) Then
            Try
                If (Not m_bPhoneBook) Then
                    GetNewPhoneList()
                End If
            Finally
                Threading.Monitor.Exit(m_objPhoneBookLock)
            End Try
        End If

        RaiseEvent StatusChanged(Me, m_objStatus)
    End Sub

    ''' <summary>
    ''' Acts only while connected and before a download is marked done. It takes the first file
    ''' whose name holds the list name; with fewer than 7 days left it sets m_bPhoneBook, registers
    ''' UpdateCallback and starts the update. Otherwise it sets Downloaded so later ticks stop
    ''' checking. DaysLeft 3 starts a download, DaysLeft 10 does not.
    ''' </summary>
    Friend Sub GetNewPhoneList()
        Dim nItemCount As Integer
        Dim nFileIndex As Integer = -1
        Dim nIndex As Integer
        Dim nResult As Integer
        Dim edInfo2 As CATT.API5_File
        Dim compareinfo As System.Globalization.CompareInfo = _
         System.Globalization.CultureInfo.CurrentCulture.CompareInfo

        ' Both operands are plain flags, so And gives the same result AndAlso would.
        If (m_objStatus.Connected And Not m_objStatus.Downloaded) Then
            nItemCount = GetFileCount()
            For nIndex = 0 To nItemCount - 1
                'Get information about the file
                nResult = GetFileData(nIndex, edInfo2)
                ' The match is case-insensitive and takes the first file whose name contains the
                ' phone list name. If none matches, nFileIndex stays -1 and no download starts.
                If (compareinfo.IndexOf(edInfo2.FileName, mc_szPhoneList, CompareOptions.IgnoreCase) >= 0) Then
                    nFileIndex = nIndex
                    Exit For
                End If
            Next nIndex

            ' edInfo2 still holds the matched file's data because the loop exits right after the
            ' match; when nothing matched, nFileIndex is -1 and DaysLeft is not looked at.
            If (nFileIndex >= 0 AndAlso edInfo2.DaysLeft < 7) Then
                m_bPhoneBook = True
                'Set the update status delegate
                nResult = UpdateStatus(m_delUpdate)

                'Start the update process for the index given
                nResult = UpdateStart(nFileIndex)
            Else
                m_objStatus.Downloaded = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike GetNewPhoneList, this name test uses String.IndexOf, which is case-sensitive.
    ''' </summary>
    Private Function CheckPhoneListUpdate() As Boolean
        Dim nItemCount As Integer
        Dim nIndex As Integer
        Dim nResult As Integer
        Dim edInfo2 As CATT.API5_File

        nItemCount = GetFileCount()

        For nIndex = 0 To nItemCount - 1
            'Get information about the file
            nResult = GetFileData(nIndex, edInfo2)
            If (edInfo2.FileName.IndexOf(mc_szPhoneList) >= 0) Then
                Exit For
            End If
        Next nIndex
        Return edInfo2.DaysLeft < 7 '' phone list needs update
    End Function

    ''' <summary>
    ''' Native fixed-width fields can contain NUL characters; turning them into spaces lets Trim
    ''' strip them along with the padding. For Nothing the function ends without a Return and yields
    ''' Nothing.
    ''' </summary>
    Private Function CTrim(ByVal szValue As String) As String
        If (szValue IsNot Nothing) Then
            Return szValue.Replace(Convert.ToChar(0), " ").Trim
        End If
    End Function

    Private Declare Function SetNetApiVersion Lib "netapi5m.dll" Alias "_NetAPI5_SetNetApiVersionP@4" (ByVal NetAPIVersion As String) As Integer

    Private Declare Function EnableAPI Lib "netapi5m.dll" Alias "_NetAPI5_SetNetApiVersionP@4" (ByVal NetAPIVersion As String) As Integer

    Private Declare Function GetNetApiVersion Lib "netapi5m.dll" Alias "_NetAPI5_GetNetApiVersionP@4" (ByVal NetAPIVersion As String) As Integer

    Private Declare Function GetNetClientVersion Lib "netapi5m.dll" Alias "_NetAPI5_GetNetClientVersionP@4" (ByVal NetClientVersion As String) As Integer

    Private Declare Function GetModemData Lib "netapi5m.dll" Alias "_NetAPI5_GetModemDataP@8" (ByVal ModemIndex As Integer, ByRef Modem As CATT.API5Modem) As Integer

    Private Declare Function GetModemCount Lib "netapi5m.dll" Alias "_NetAPI5_GetModemCountP@0" () As Integer

    Private Declare Function GetPhoneCountryCount Lib "netapi5m.dll" Alias "_NetAPI5_GetPhoneCountryCountP@4" (ByRef Filter As CATT.API5Filter) As Integer

    Private Declare Function GetPhoneCountryData Lib "netapi5m.dll" Alias "_NetAPI5_GetPhoneCountryDataP@8" (ByVal CountryIndex As Integer, ByRef CountryData As CATT.API5Country) As Integer

    Private Declare Function GetPhoneNumberCount Lib "netapi5m.dll" Alias "_NetAPI5_GetPhoneNumberCountP@4" (ByVal CountryIndex As Integer) As Integer

    Private Declare Function GetPhoneNumberData Lib "netapi5m.dll" Alias "_NetAPI5_GetPhoneNumberDataP@8" (ByVal NumberIndex As Integer, ByRef NumberData As CATT.API5Number) As Integer

    Private Declare Function ConnectEnd Lib "netapi5m.dll" Alias "_NetAPI5_ConnectEndP@0" () As Integer

    Private Declare Function ConnectStart Lib "netapi5m.dll" Alias "_NetAPI5_ConnectStartP@4" (ByRef Connect2 As CATT.API5Connect) As Integer

    ''' <summary>
    ''' The delegate is marshalled as a function pointer, and the m_delConnect field is what keeps
    ''' it alive.
    ''' </summary>
    Private Declare Function ConnectStatus Lib "netapi5m.dll" Alias "_NetAPI5_ConnectStatusP@4" (ByVal Callback As CATT.DelegateStatus) As Integer

    Private Declare Function UpdateEnd Lib "netapi5m.dll" Alias "_NetAPI5_UpdateEndP@0" () As Integer

    Private Declare Function UpdateStart Lib "netapi5m.dll" Alias "_NetAPI5_UpdateStartP@4" (ByVal FileIndex As Integer) As Integer

    Private Declare Function UpdateStatus Lib "netapi5m.dll" Alias "_NetAPI5_UpdateStatusP@4" (ByVal Callback As CATT.DelegateStatus) As Integer

    Private Declare Function SetLocationNpaNxx Lib "netapi5m.dll" Alias "_NetAPI5_SetLocationNpaNxxP@8" (ByVal Npa As Integer, ByVal Nxx As Integer) As Integer

    Private Declare Function GetFileCount Lib "netapi5m.dll" Alias "_NetAPI5_GetFileCountP@0" () As Integer

    Private Declare Function GetFileData Lib "netapi5m.dll" Alias "_NetAPI5_GetFileDataP@8" (ByVal FileIndex As Integer, ByRef FileData As CATT.API5_File) As Integer

    '************************************************************
    '* Purpose: Called to disable the Net API functions.  Cleans up all memory,
    '*          unloads and closes the ACCMGR DLLs, and ensures proper windows cleanup.
    '************************************************************/
    Private Declare Sub DisableAPI Lib "netapi5m.dll" Alias "_NetAPI5_DisableApiP@0" ()

    ''' <summary>
    ''' New calls this with the full install path before any Declare function runs.
    ''' </summary>
    Private Declare Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal lpLibFileName As String) As Integer

    Private Declare Function FreeLibrary Lib "kernel32" (ByVal hLibModule As Integer) As Integer

    ''' <summary>
    ''' Reads the first line of the login file in the install folder as comma-separated integers:
    ''' each value minus 256 is a character code, and a result of 17 moves on to the next field. For
    ''' example, 321,273,322 gives field 0 = "A" and field 1 = "B". The five fields map to account,
    ''' user, password, IP and port; fields never reached stay Nothing, and the others are trimmed.
    ''' </summary>
    Private Sub GetLoginInfo(ByRef szAccount As String, ByRef szUser As String, ByRef szPassword As String, ByRef szIP As String, ByRef szPort As String)
        Dim nChar As Integer
        Dim nOffset As Integer

        Dim szFileName As String = System.IO.Path.Combine(m_szInstallPath, "att.jfg")
        ' When the file is missing, the ByRef fields keep their current values, which are Nothing
        ' on a first start.
        If (IO.File.Exists(szFileName)) Then
            Dim objReader As New IO.StreamReader(szFileName)
            Dim aszValues As String()
            Dim szLine As String = objReader.ReadLine
            objReader.Close()
            Dim aszFields As String()
            Dim nIndex As Integer
            aszValues = szLine.Split(CChar(","))
            ' Five slots, indexes 0 to 4, filled in order as separators are met.
            aszFields = New String(4) {}
            For nIndex = aszValues.GetLowerBound(0) To aszValues.GetUpperBound(0)
                nChar = Convert.ToInt32(aszValues(nIndex)) - 256
                If (nChar = 17) Then
                    nOffset += 1
                Else
                    aszFields(nOffset) &= Convert.ToChar(nChar)
                End If
            Next nIndex
            If (aszFields(0) Is Nothing) Then
                szAccount = Nothing
            Else
                szAccount = aszFields(0).Trim()
            End If
            If (aszFields(1) Is Nothing) Then
                szUser = Nothing
            Else
                szUser = aszFields(1).Trim()
            End If
            If (aszFields(2) Is Nothing) Then
                szPassword = Nothing
            Else
                szPassword = aszFields(2).Trim()
            End If
            If (aszFields(3) Is Nothing) Then
                szIP = Nothing
            Else
                szIP = aszFields(3).Trim()
            End If
            If (aszFields(4) Is Nothing) Then
                szPort = Nothing
            Else
                szPort = aszFields(4).Trim()
            End If


        End If

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Reads the install folder from the registry and falls back to this assembly's folder when the
    ''' key or value is missing or empty. It then loads the library from that folder, builds the
    ''' timer disabled and calls StartServer, so constructing the object already calls into the
    ''' library.
    ''' </summary>
    Public Sub New()
        'Try checking for the netApi5m.dll in the DataPath
        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey(RegistryATTKey)
        If key IsNot Nothing Then
            m_szInstallPath = Convert.ToString(key.GetValue(mc_szRegistryATTValue, Nothing))
        End If

        If String.IsNullOrEmpty(m_szInstallPath) Then
            m_szInstallPath = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)
        End If

        ' Loading by full path first means the later Declare calls, which give only the file name,
        ' bind to this already-loaded module instead of searching the usual DLL paths; a result of
        ' 0 means the load failed.
        m_nLibraryPointer = LoadLibrary(System.IO.Path.Combine(m_szInstallPath, "netapi5m.dll"))

        m_objTimerAsync = New Timers.Timer(100)
        m_objTimerAsync.Enabled = False
        StartServer()
    End Sub

End Class
