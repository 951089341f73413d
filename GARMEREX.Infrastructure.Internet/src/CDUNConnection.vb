' Wraps the Windows Remote Access Service (rasapi32) and WinINet dial APIs so callers can list,
' read, save, dial and hang up dial-up phonebook entries. Each instance holds one connection
' handle, m_nConnectionID. Both dial methods fill it, IsConnected probes it through connection
' statistics, and HangUp and Dispose release it. Before dialing, each dial method returns at once
' if that handle is still live, and otherwise hangs up any active connection with the same entry
' name. GetDUNList and ActiveDUNConnections copy arrays of native structures out of unmanaged
' buffers, while failures from dialing and from the phonebook calls become exceptions that carry
' the code and the system's text for it.
Imports System.Runtime.InteropServices

#Region " CDUNConnection Class  "

'****************************************************************************************
' CLASS:    CDUNConnection
' PURPOSE:  Encapsulates RAS connection/security information and provides generic
'           routines for connecting to remote servers via RAS.
'****************************************************************************************

Public Class CDUNConnection
    Implements IDisposable

#Region " Type Declarations  "

    ''' <summary>
    ''' Sequential layout with 4-byte packing makes Marshal.SizeOf match the per-element stride
    ''' RasEnumConnections writes, and ActiveDUNConnections walks the buffer by exactly that size.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, Charset:=CharSet.Auto, Pack:=4)> _
      Public Structure RASCONN
        Public dwSize As Integer
        Public hRasCon As Integer
        ''' <summary>
        ''' Each ByValTStr length is the API maximum plus one character for the terminating null, so
        ''' an entry name can hold up to 256 characters.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=RAS95_MaxEntryName + 1)> _
        Public szEntryname As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=17)> _
        Public szDeviceType As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=RAS_MaxPhoneNumber + 1)> _
        Public szDeviceName As String
    End Structure
    ' represents the RAS connection properties
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure RASENTRYNAME
        Public dwSize As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=RAS95_MaxEntryName + 1)> _
        Public szEntryName As String
        Public dwFlags As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_PATH + 1)> _
        Public szPhonebookPath As String
    End Structure
    ' used on Windows 95 to get connection information
    Private Structure RASENTRYNAME95
        Public dwSize As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1)> _
        Public szEntryName() As Byte
    End Structure
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure RASDIALPARAMS
        Public dwSize As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=RAS95_MaxEntryName + 1)> _
        Public szEntryName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=RAS_MaxPhoneNumber + 1)> _
        Public szPhoneNumber As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=RAS_MaxCallbackNumber + 1)> _
        Public szCallbackNumber As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=UNLEN + 1)> _
        Public szUserName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=PWLEN + 1)> _
        Public szPassword As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=DNLEN + 1)> _
        Public szDomain As String
    End Structure
    <StructLayoutAttribute(LayoutKind.Sequential, Charset:=CharSet.Auto)> _
    Public Structure RAS_STATS
        Public dwSize As Integer
        Public dwBytesXmited As Integer
        Public dwBytesRcved As Integer
        Public dwFramesXmited As Integer
        Public dwFramesRcved As Integer
        Public dwCrcErr As Integer
        Public dwTimeoutErr As Integer
        Public dwAlignmentErr As Integer
        Public dwHardwareOverrunErr As Integer
        Public dwFramingErr As Integer
        Public dwBufferOverrunErr As Integer
        Public dwCompressionRatioIn As Integer
        Public dwCompressionRatioOut As Integer
        Public dwBps As Integer
        Public dwConnectionDuration As Integer
    End Structure
    ''' <summary>
    ''' Managed copy of an entry's dial parameters plus a live connection handle. Because it is a
    ''' structure, it is copied on assignment, so Hangup clears the handle only in the copy it is
    ''' called on.
    ''' </summary>
    Public Structure DUNProperties
        Public EntryName As String
        Public PhoneNumber As String
        Public Username As String
        Public Password As String
        Public Domain As String
        Public CallbackNumber As String
        Private m_nHandle As Integer
        Friend Property ConnectionHandle() As Integer
            Get
                Return m_nHandle
            End Get
            Set(ByVal Value As Integer)
                m_nHandle = Value
            End Set
        End Property
        Public Sub Hangup()
            ' The Integer is converted to Boolean here, so any nonzero handle counts as a
            ' connection to hang up.
            If m_nHandle Then
                RasHangUp(m_nHandle)
                m_nHandle = 0
            End If
        End Sub
    End Structure

#End Region

#Region " API Declarations  "

    ''' <summary>
    ''' Auto selects the ANSI or Unicode export at run time to match the CharSet.Auto structures
    ''' passed to it.
    ''' </summary>
    Private Declare Auto Function RasEnumConnections Lib "rasapi32.dll" _
        (ByVal lpRasCon As IntPtr, ByRef lpcb As Integer, _
         ByRef lpcConnections As Integer) As Integer
    Private Declare Auto Function RasGetConnectionStatistics Lib "rasapi32.dll" _
    (ByVal hRasConn As Integer, ByRef lp As RAS_STATS) As Integer
    ''' <summary>
    ''' With no extensions and no notifier passed (both 0), RasDial runs synchronously, blocking
    ''' until the connection succeeds or fails, and writes the handle into lphRasConn.
    ''' </summary>
    Private Declare Auto Function RasDial Lib "rasapi32.dll" _
      (ByVal lpRasDialExtensions As Integer, _
       <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszPhonebook As String, _
       ByRef lprasdialparams As RASDIALPARAMS, _
       ByVal dwNotifierType As Integer, ByVal x As Integer, _
       ByRef lphRasConn As Integer) As Integer
    Private Declare Auto Function RasEnumEntries Lib "rasapi32.dll" _
    (<MarshalAs(UnmanagedType.LPTStr)> ByVal reserved As String, _
     <MarshalAs(UnmanagedType.LPTStr)> ByVal lpszPhonebook As String, _
     ByVal lprasentryname As IntPtr, ByRef lpcb As Integer, _
     ByRef lpcEntries As Integer) As Integer
    Private Declare Auto Function RasGetEntryDialParams Lib "rasapi32.dll" _
    (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszPhonebook As String, _
     ByRef lprasdialparams As RASDIALPARAMS, _
     ByRef lpfPassword As Boolean) As Integer
    Private Declare Auto Function RasHangUp Lib "rasapi32.dll" _
    (ByVal hRasConn As Integer) As Integer
    Private Declare Auto Function RasGetErrorString Lib "rasapi32.dll" _
      (ByVal uErrorValue As Integer, _
       <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszErrorString As String, _
       ByVal cBufSize As Integer) As Integer
    Private Declare Auto Function RasSetEntryDialParams Lib "rasapi32.dll" _
    (<MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszPhonebook As String, _
     ByRef lpRasDialParams As RASDIALPARAMS, _
     ByVal blnRemovePassword As Integer) As Integer

    ''' <summary>
    ''' WinINet dialing, which can show the system dial dialog depending on dwFlags; the resulting
    ''' connection handle comes back in lpdwConnection.
    ''' </summary>
    Private Declare Auto Function InternetDial Lib "WININET.DLL" _
    (ByVal hWnd As Integer, _
     <MarshalAs(UnmanagedType.VBByRefStr)> ByRef sConnectoid As String, _
     ByVal dwFlags As Integer, ByRef lpdwConnection As Integer, _
     ByVal dwReserved As Integer) As Integer

#End Region

#Region " Constant Declarations  "

    Const RAS95_MaxEntryName As Integer = 256
    Const RAS_MaxPhoneNumber As Integer = 128
    Const RAS_MaxCallbackNumber As Integer = RAS_MaxPhoneNumber
    Const MAX_PATH As Integer = 260
    Const UNLEN As Integer = 256
    Const PWLEN As Integer = 256
    Const DNLEN As Integer = 15

    ''' <summary>
    ''' RasEnumEntries and RasEnumConnections return this when the byte count passed in cannot hold
    ''' every element.
    ''' </summary>
    Const ERROR_BUFFER_TOO_SMALL As Integer = 603

    Const INTERNET_AUTODIAL_FORCE_ONLINE As Integer = 1
    Const INTERNET_AUTODIAL_FORCE_UNATTENDED As Integer = 2
    Const INTERNET_AUTODIAL_FAILIFSECURITYCHECK As Integer = 4

    Const INTERNET_DIAL_FORCE_PROMPT As Integer = &H2000
    Const INTERNET_DIAL_SHOW_OFFLINE As Integer = &H4000
    Const INTERNET_DIAL_UNATTENDED As Integer = &H8000

    Const ERROR_SUCCESS As Integer = 0
    Const ERROR_INVALID_PARAMETER As Integer = 87
    ''' <summary>
    ''' Codes above RASBASE are RAS-specific and are described by RasGetErrorString; lower codes go
    ''' through FormatMessage in VBRASErrorHandler.
    ''' </summary>
    Const RASBASE As Integer = 600
    Const ERROR_NO_CONNECTION As Integer = 668
    Const ERROR_USER_DISCONNECTION As Integer = 631
#End Region

#Region " Member Variable Declarations  "

    ''' <summary>
    ''' Zero means this instance owns no connection; every path that ends or fails a connection
    ''' resets it to 0.
    ''' </summary>
    Private m_nConnectionID As Integer
    Private m_bConnectViaInterface As Boolean

    <MarshalAs(UnmanagedType.LPTStr)> Private m_szError As String

#End Region

#Region " Event Declarations  "

    ''' <summary>
    ''' ConnectionMade is raised only by DialWithInterface; ConnectionClosed is raised by HangUp
    ''' whenever a handle was held.
    ''' </summary>
    Public Event ConnectionClosed()
    Public Event ConnectionMade()

#End Region

#Region " Public Function Declarations  "

    ''' <summary>
    ''' Dials an entry silently with the given credentials. It returns True at once if this instance
    ''' already holds a live connection, even to a different entry.
    ''' </summary>
    Public Function DialWithoutInterface(ByVal Connection As String, _
                            ByVal Username As String, ByVal Password As String, _
                            Optional ByVal Phonebook As String = Nothing) As Boolean

        Dim nReturn As Integer

        If IsConnected() Then Return True
        DisconnectByName(Connection)

        Dim dp As RASDIALPARAMS

        dp.szEntryName = Connection
        ' An empty phone number makes RasDial use the number stored in the entry, and "*" for
        ' callback number and domain means use the stored values.
        dp.szPhoneNumber = ""
        dp.szCallbackNumber = "*"
        dp.szUserName = Username
        dp.szPassword = Password
        dp.szDomain = "*"
        dp.dwSize = Marshal.SizeOf(dp)

        nReturn = RasDial(0, Phonebook, dp, 0, 0, m_nConnectionID)
        If nReturn = 0 Then
            m_bConnectViaInterface = False
        Else
            ' RasDial can hand back a handle even when it fails, and that handle must be hung up
            ' so the port is released before the error is raised.
            If m_nConnectionID <> 0 Then RasHangUp(m_nConnectionID)
            m_nConnectionID = 0
            RaiseError(nReturn)
        End If
        ' RaiseError always throws, so on failure this line is never reached; callers see either
        ' True or an exception.
        Return nReturn = 0

    End Function

    ''' <summary>
    ''' Dials through WinINet. If a username or password is supplied, it is first written into the
    ''' phonebook entry so InternetDial dials with it. A non-empty password replaces the stored one;
    ''' otherwise the stored password is kept, while the username is always overwritten.
    ''' </summary>
    Public Function DialWithInterface(ByVal Connection As String, _
                            ByVal PromptForPW As Boolean, _
                            Optional ByVal Username As String = Nothing, _
                            Optional ByVal Password As String = Nothing, _
                            Optional ByVal Phonebook As String = Nothing) As Boolean

        Dim nReturn As Integer
        Dim dialoptions As Integer

        If IsConnected() Then Return True
        DisconnectByName(Connection)

        If ((Username IsNot Nothing AndAlso Username.Length > 0) OrElse _
            (Password IsNot Nothing AndAlso Password.Length > 0)) Then
            ' GetDUNEntry throws if the entry cannot be read, which aborts the dial before
            ' InternetDial is reached.
            Dim objDUN As DUNProperties = GetDUNEntry(Connection, Phonebook)
            objDUN.Username = Username
            If Password IsNot Nothing AndAlso Password.Length > 0 Then objDUN.Password = Password
            SaveDUNEntry(objDUN, Phonebook)
            objDUN = Nothing
        End If

        ' Set the dialing options and then attempt a connection.  Note that
        ' using INTERNET_AUTODIAL_FORCE_UNATTENDED will automatically save
        ' the new password to the selected connectoid that is used when the
        ' connection is made.
        If PromptForPW Then
            dialoptions = INTERNET_DIAL_FORCE_PROMPT
        Else
            dialoptions = INTERNET_AUTODIAL_FORCE_UNATTENDED
        End If
        ' The entry name is passed as the connectoid, and 0 for hWnd means no owner window for any
        ' dialog.
        nReturn = InternetDial(0, Connection, dialoptions, m_nConnectionID, 0)
        If nReturn = 0 Then
            RaiseEvent ConnectionMade()
        Else
            m_nConnectionID = 0
            RaiseError(nReturn)
        End If
        ' As in DialWithoutInterface, a failure throws from RaiseError, so False is never actually
        ' returned.
        Return (nReturn = 0)

    End Function

    ''' <summary>
    ''' Returns False when no handle is held. Otherwise it returns True only if RasHangUp succeeds,
    ''' and it clears the handle and raises ConnectionClosed whatever that result is.
    ''' </summary>
    Public Function HangUp() As Boolean

        If m_nConnectionID Then
            Dim nHangUpResult As Integer = RasHangUp(m_nConnectionID)
            m_nConnectionID = 0
            RaiseEvent ConnectionClosed()
            Return nHangUpResult = 0
        End If

    End Function

    ''' <summary>
    ''' Two-pass enumeration of the default phonebook. The first call offers room for one entry. On
    ''' ERROR_BUFFER_TOO_SMALL, nCount holds the bytes needed, so the buffer is grown and the call
    ''' repeated. For example, with structure size S and three entries, the retry uses 3*S bytes and
    ''' the loop reads at offsets 0, S and 2S.
    ''' </summary>
    Public Shared Function GetDUNList() As String()

        Dim aroDUN() As RASENTRYNAME, naroDUN() As String
        Dim nCount As Integer, i As Integer, ppDUN As IntPtr, pDUN As IntPtr
        Dim nNextStruct As Integer, nItemCount As Integer, ptrDUN As IntPtr
        Dim nptrDUN As IntPtr, RasError As Integer

        'Size of the structure
        nNextStruct = Marshal.SizeOf(GetType(RASENTRYNAME))
        'Number of structures 
        nCount = nNextStruct
        'Allocate memory
        ppDUN = Marshal.AllocHGlobal(nNextStruct)
        'Tell the first structure how big it is
        Marshal.WriteInt32(ppDUN, nNextStruct)
        'Returns the number of records that were saved
        RasError = RasEnumEntries(Nothing, Nothing, ppDUN, nCount, nItemCount)
        ' The retry reuses nCount, which the first call updated to the required byte count.
        If RasError = ERROR_BUFFER_TOO_SMALL Then
            'Need more memory - reallocate
            'Tell the first structure how big it is
            ppDUN = Marshal.ReAllocHGlobal(ppDUN, New IntPtr(nCount))
            Marshal.WriteInt32(ppDUN, nNextStruct)
            'Now get the connections   
            RasError = RasEnumEntries(Nothing, Nothing, ppDUN, nCount, nItemCount)
        End If

        'Now that the memory is allocated, convert it
        If RasError = 0 And nItemCount > 0 Then
            'Create an appropriately sized String array for return
            ReDim aroDUN(nItemCount - 1)
            ReDim naroDUN(nItemCount - 1)
            ptrDUN = ppDUN
            'Convert each item in the array to the structure and add it to our array
            For i = 0 To nItemCount - 1
                aroDUN(i) = CType(Marshal.PtrToStructure(ptrDUN, GetType(RASENTRYNAME)), RASENTRYNAME)
                ' Steps forward by one marshaled RASENTRYNAME to reach the next element in the
                ' contiguous buffer.
                nptrDUN = New IntPtr(ptrDUN.ToInt32() + nNextStruct)
                ptrDUN = nptrDUN
                naroDUN(i) = aroDUN(i).szEntryName
            Next i
        End If
        'Free the allocated memory
        Marshal.FreeHGlobal(ppDUN)

        ' Nothing is returned when the enumeration fails or the phonebook has no entries, so
        ' callers must check before iterating.
        Return naroDUN

    End Function

    ''' <summary>
    ''' Writes the six dial fields of objDunProp into the named entry. The final 0 argument keeps
    ''' the password rather than removing it, and any positive return code is raised as an
    ''' exception.
    ''' </summary>
    Public Sub SaveDUNEntry(ByVal objDunProp As DUNProperties, _
                       Optional ByVal szPhonebook As String = Nothing)

        Dim nReturn As Integer

        'The default size that returns from Marshal is not the correct size
        Dim DialParams As RASDIALPARAMS
        DialParams.dwSize = Len(DialParams) + 6
        DialParams.szEntryName = objDunProp.EntryName
        DialParams.szPhoneNumber = objDunProp.PhoneNumber
        DialParams.szCallbackNumber = objDunProp.CallbackNumber
        DialParams.szUserName = objDunProp.Username
        DialParams.szPassword = objDunProp.Password
        'This may need to be blank, but shouldn't cause problems as * is automatically
        'created
        DialParams.szDomain = objDunProp.Domain
        ' The size actually sent to the API is this marshaled size of the structure.
        DialParams.dwSize = Marshal.SizeOf(DialParams)

        nReturn = RasSetEntryDialParams(szPhonebook, DialParams, 0)
        If nReturn > 0 Then
            RaiseError(nReturn)
        End If

    End Sub

    ''' <summary>
    ''' Reads the stored dial parameters for one entry. RaiseError throws on any nonzero code, so
    ''' the function returns only on success. The flag that reports whether a password was returned
    ''' is passed as a literal and so is discarded.
    ''' </summary>
    Public Function GetDUNEntry(ByVal szDUNName As String, _
                       Optional ByVal szPhonebook As String = Nothing) As DUNProperties

        Dim objDunProp As DUNProperties
        Dim nReturn As Integer
        Dim DialParams As RASDIALPARAMS
        ' The API finds the entry by szEntryName; the other fields are cleared beforehand so no
        ' leftover text is marshaled.
        DialParams.szEntryName = szDUNName
        DialParams.szPhoneNumber = ""
        DialParams.szCallbackNumber = ""
        DialParams.szUserName = ""
        DialParams.szPassword = ""
        DialParams.szDomain = ""
        DialParams.dwSize = Marshal.SizeOf(DialParams)

        'Note: at this point, this just returns the name - need to call SetEntryProperties
        'for more information
        nReturn = RasGetEntryDialParams(szPhonebook, DialParams, False)
        If nReturn = 0 Then
            objDunProp = New DUNProperties
            With objDunProp
                .EntryName = DialParams.szEntryName
                .Domain = DialParams.szDomain
                .CallbackNumber = DialParams.szCallbackNumber
                .Password = DialParams.szPassword
                .PhoneNumber = DialParams.szPhoneNumber
                .Username = DialParams.szUserName
            End With
            Return objDunProp
        Else
            RaiseError(nReturn)
        End If
    End Function

    ''' <summary>
    ''' Uses RasGetConnectionStatistics as a liveness probe. If the probe fails, the handle is
    ''' cleared so later calls skip the API and HangUp does nothing.
    ''' </summary>
    Public Function IsConnected() As Boolean
        If m_nConnectionID = 0 Then Return False
        Dim rasStats As RAS_STATS
        rasStats.dwSize = Marshal.SizeOf(rasStats)
        IsConnected = (RasGetConnectionStatistics(m_nConnectionID, rasStats) = 0)
        If Not IsConnected Then m_nConnectionID = 0
    End Function

    ''' <summary>
    ''' Fills a fixed buffer sized for 32 RASCONN elements with no retry. If there are more than 32
    ''' connections or none at all, the enumeration yields nothing and the method returns Nothing.
    ''' GetFullInfo chooses between a full phonebook read per connection and just the name.
    ''' </summary>
    Public Function ActiveDUNConnections(Optional ByVal GetFullInfo As Boolean = True) As DUNProperties()

        Dim nSizeRASCONN As Integer, nNumConns As Integer, nRtn As Integer
        Dim pnDUN As IntPtr, ptrDUN As IntPtr, nptr As IntPtr, rtype As Type
        Dim nRasError As Integer, i As Integer, ira() As RASCONN, arr() As DUNProperties

        rtype = GetType(RASCONN)
        nSizeRASCONN = Marshal.SizeOf(rtype)

        ' nRtn represents the size of the buffer passed to RasEnumConnections.
        ' This buffer is filled with a RASCONN structure for each connection. Therefore,
        ' 32 * nSizeRASCONN is enough room to receive up to 32 connections. If a buffer
        ' of this size is not large enough to receive all active RAS connections,
        ' RasEnumConnections returns this buffer size.
        nRtn = 32 * nSizeRASCONN
        nNumConns = 0
        pnDUN = Marshal.AllocHGlobal(nRtn)
        Try
        ' Only the first element's dwSize is set; RasEnumConnections reads the structure version
        ' from it.
        Marshal.WriteInt32(pnDUN, 0, nSizeRASCONN)

        ' Call RasEnumConnections to retrieve the active RAS connections
        nRasError = RasEnumConnections(pnDUN, nRtn, nNumConns)

        ' After RasEnumConnections is called, nNumConns indicates the number of
        ' RAS connections stored in the returned structures.
        If nRasError = 0 And nNumConns > 0 Then
            ReDim ira(nNumConns - 1)
            ReDim arr(nNumConns - 1)
            ptrDUN = pnDUN

            For i = 0 To nNumConns - 1
                ira(i) = CType(Marshal.PtrToStructure(ptrDUN, rtype), RASCONN)
                If GetFullInfo Then
                    ' GetDUNEntry reads the default phonebook and throws for an entry it cannot
                    ' read; the Finally block still frees the buffer in that case.
                    arr(i) = GetDUNEntry(ira(i).szEntryname)
                Else
                    arr(i).EntryName = ira(i).szEntryname
                End If
                ' The handle is copied so that calling Hangup on a returned item ends that
                ' particular connection.
                arr(i).ConnectionHandle = ira(i).hRasCon
                nptr = New IntPtr(ptrDUN.ToInt32() + nSizeRASCONN)
                ptrDUN = nptr
            Next i
        End If

        Finally
            Marshal.FreeHGlobal(pnDUN)
        End Try

        Return arr
    End Function

    ''' <summary>
    ''' First releases this instance's own connection, then hangs up only the first active
    ''' connection whose entry name matches ConnectionName, ignoring case.
    ''' </summary>
    Public Sub DisconnectByName(ByVal ConnectionName As String)
        Dim objDUNProp As DUNProperties
        Dim arrDUN() As DUNProperties

        HangUp()
        arrDUN = ActiveDUNConnections(False)
        If arrDUN Is Nothing Then Exit Sub

        For Each objDUNProp In arrDUN
            If String.Compare(objDUNProp.EntryName, ConnectionName, True) = 0 Then
                ' The loop variable is a copy, but it carries the handle, so RasHangUp still ends
                ' the real connection.
                objDUNProp.Hangup()
                Exit For
            End If
        Next objDUNProp
    End Sub

#End Region

#Region " Private Function Declarations  "

    ''' <summary>
    ''' Always throws; the message has the form "code: text", where the text comes from
    ''' VBRASErrorHandler.
    ''' </summary>
    Private Sub RaiseError(ByVal nRasError As Integer)
        Throw New Exception(String.Format("{0}: {1}", nRasError, VBRASErrorHandler(nRasError)))
    End Sub

    ''' <summary>
    ''' Fills a 512-character null buffer with the system text for a code and trims it at the first
    ''' null. For example, 668 is above RASBASE and goes to RasGetErrorString, while 87 goes to
    ''' FormatMessage. Nothing is returned when the text is empty or fills the whole buffer with no
    ''' null.
    ''' </summary>
    Private Function VBRASErrorHandler(ByVal nReturn As Integer) As String
        Const nMAX_ERROR As Integer = 512
        Dim szError As String, nPos As Integer

        ' Store "nMAX_ERROR" null characters
        szError = New String(Chr(0), nMAX_ERROR)

        If (nReturn > RASBASE) Then
            ' Get the error
            RasGetErrorString(nReturn, szError, nMAX_ERROR)
        Else
            FormatMessage(&H1000, 0, nReturn, 0, szError, nMAX_ERROR, 0)
        End If

        ' Find the first null character
        nPos = szError.IndexOf(vbNullChar)

        ' Return a string in its proper format
        If nPos > 0 Then Return szError.Substring(0, nPos)

    End Function

#End Region

#Region "Cleanup"

    ''' <summary>
    ''' Ends a connection this instance still owns; connections found only through
    ''' ActiveDUNConnections are left alone.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose

        If m_nConnectionID Then
            HangUp()
        End If

    End Sub

#End Region

End Class

#End Region

''' <summary>
''' Lists the HTTP verbs GET and POST; the class above does not use it.
''' </summary>
Public Enum GARMEREXWebPostMethod
    [Get]
    Post
End Enum
