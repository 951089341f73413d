' Wraps WinINet's FTP functions so callers can open an FTP connection, move files between the
' local disk and the server, list and query remote files, and manage remote directories. The
' constructor opens one WinINet session handle. OpenConnection opens a connection handle under
' that session, and every other operation uses that connection handle. PutFile and GetFile stream
' data through a shared remote file handle and raise TransferProgress after each chunk.
' SimplePutFile and SimpleGetFile let WinINet copy the whole file at once. Every failure goes
' through RaiseError, which turns the Win32 error into a GHINFTPException. Dispose closes the
' connection and then the session.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices

''' <summary>
''' This class encapsulates the Windows FTP services
''' </summary>
Public Class CGHINFTPWindows : Implements IDisposable


#Region " Constants "

    ' File information sizes
    Private Const BUFFERSIZE As Integer = 255
    ''' <summary>
    ''' MAX_PATH sets the size of the FileName field in WIN32_FIND_DATA and of the nul buffer that
    ''' DirectoryListing writes into that field before each InternetFindNextFile call, so both must
    ''' match the native structure layout.
    ''' </summary>
    Private Const MAX_PATH As Integer = 260

    ' Access types
    Private Const GENERIC_WRITE As Integer = &H40000000
    ''' <summary>
    ''' The two GENERIC access values go to FtpOpenFile: write access for PutFile's upload handle
    ''' and read access for GetFile's download handle.
    ''' </summary>
    Private Const GENERIC_READ As Integer = &H80000000

    ' Transfer type
    Private Const FTP_TRANSFER_TYPE_ASCII As Integer = &H1
    ''' <summary>
    ''' These values back GHINFTPTransferMode, so a TransferMode setting is passed unchanged as the
    ''' transfer-type bits of the FTP call flags.
    ''' </summary>
    Private Const FTP_TRANSFER_TYPE_BINARY As Integer = &H2

    ' Internet session access methods
    Private Const INTERNET_OPEN_TYPE_PRECONFIG As Integer = 0

    ' Internet port types
    Private Const INTERNET_INVALID_PORT_NUMBER As Integer = 0
    Private Const INTERNET_DEFAULT_HTTP_PORT As Integer = 80
    Private Const INTERNET_DEFAULT_FTP_PORT As Integer = 21

    ' Internet service types
    Private Const INTERNET_SERVICE_FTP As Integer = 1
    Private Const INTERNET_SERVICE_HTTP As Integer = 3

    ' Internet session file transfer flags
    Private Const INTERNET_FLAG_PASSIVE As Integer = &H8000000
    Private Const INTERNET_FLAG_SECURE As Integer = &H800000
    ''' <summary>
    ''' SimpleGetFile and GetFile OR INTERNET_FLAG_RELOAD into their download flags so the data is
    ''' fetched from the server rather than from a cached copy.
    ''' </summary>
    Private Const INTERNET_FLAG_RELOAD As Integer = &H80000000

    ' Search with errors
    Private Const ERROR_NO_MORE_FILES As Integer = 18

    ' Function (execution) status indicators
    Private Const NO_ERROR As Integer = 0

    ' Format message (error) flags
    Private Const FORMAT_MESSAGE_FROM_HMODULE As Integer = &H800

#End Region

#Region " API Declarations "

    ''' <summary>
    ''' Declarations marked Auto let the marshaler pick the ANSI or wide entry point. Declarations
    ''' with an Alias name the ANSI variant directly and marshal their strings as ANSI.
    ''' </summary>
    Private Declare Auto Function InternetOpen Lib "wininet" (ByVal lpszAgent As String, _
        ByVal dwAccess As Integer, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpszProxyName As String, _
        <MarshalAs(UnmanagedType.LPTStr)> ByVal lpszProxyBypass As String, ByVal dwFlags As Integer) As IntPtr

    ''' <summary>
    ''' Returns a find handle and fills the structure with the first match, or returns zero and sets
    ''' the last Win32 error. FileSize and DirectoryListing read that error immediately after the
    ''' call.
    ''' </summary>
    Private Declare Auto Function FtpFindFirstFile Lib "wininet" (ByVal hConnect As IntPtr, _
        ByVal lpszSearchFile As String, ByRef lpFindFileData As WIN32_FIND_DATA, _
        ByVal dwFlags As Integer, ByVal dwContext As IntPtr) As IntPtr

    Private Declare Auto Function InternetFindNextFile Lib "wininet" (ByVal hFind As IntPtr, _
        ByRef lpvFindData As WIN32_FIND_DATA) As Boolean

    Private Declare Function InternetCloseHandle Lib "wininet" (ByVal hInternet As IntPtr) As Boolean

    ''' <summary>
    ''' The buffer is passed as its first Byte ByRef, so passing bytFBuffer(0) gives the native call
    ''' the start of the array. The count arguments say how many bytes from there are read or
    ''' written.
    ''' </summary>
    Private Declare Auto Function InternetReadFile Lib "wininet.dll" (ByVal hFile As IntPtr, _
        ByRef bytRead As Byte, ByVal lNumBytesToRead As Integer, ByRef dwNumberOfBytesRead As Integer) As Integer

    Private Declare Function InternetWriteFile Lib "wininet.dll" (ByVal m_hFile As IntPtr, _
        ByRef sBuffer As Byte, ByVal lNumBytesToWrite As Integer, ByRef dwNumberOfBytesWritten As Integer) As Integer

    ''' <summary>
    ''' nServerPort is declared Short, which is why OpenConnection folds ports above 32767 into
    ''' negative values before the call.
    ''' </summary>
    Private Declare Auto Function InternetConnect Lib "wininet" (ByVal hInternet As IntPtr, _
                                           ByVal lpszServerName As String, _
                                           ByVal nServerPort As Short, _
                                           ByVal lpszUserName As String, _
                                           ByVal lpszPassword As String, _
                                           ByVal dwService As Integer, _
                                           ByVal dwFlags As Integer, _
                                           ByVal dwContext As IntPtr) As IntPtr

    ''' <summary>
    ''' GetInternetLastReponse calls this twice: first with no buffer to learn the needed length,
    ''' then with a buffer of that length to receive the text.
    ''' </summary>
    Private Declare Function InternetGetLastResponseInfo Lib "wininet.dll" Alias "InternetGetLastResponseInfoA" ( _
       ByRef lpdwError As Integer, ByVal lpszErrorBuffer As String, _
                ByRef lpdwErrorBufferLength As Integer) As Boolean

    ''' <summary>
    ''' SimpleGetFile passes fFailIfExists as False, so an existing local file is overwritten.
    ''' </summary>
    Private Declare Function FTPGetFile Lib "wininet.dll" Alias "FtpGetFileA" (ByVal hFtpSession As IntPtr, ByVal lpszRemoteFile As String, ByVal lpszNewFile As String, ByVal fFailIfExists As Boolean, ByVal dwFlagsAndAttributes As Integer, ByVal dwFlags As Integer, ByVal dwContext As Integer) As Boolean

    Private Declare Function FTPPutFile Lib "wininet.dll" Alias "FtpPutFileA" (ByVal hFtpSession As IntPtr, _
        ByVal lpszLocalFile As String, ByVal lpszRemoteFile As String, _
        ByVal dwFlags As Integer, ByVal dwContext As Integer) As Boolean

    ''' <summary>
    ''' RaiseError uses this to get the handle of the loaded wininet module, whose message table
    ''' supplies the text for WinINet error codes.
    ''' </summary>
    Private Declare Function GetModuleHandle Lib "kernel32" Alias "GetModuleHandleA" (ByVal lpLibFileName As String) As Integer

    Private Declare Function FtpSetCurrentDirectory Lib "wininet.dll" Alias "FtpSetCurrentDirectoryA" (ByVal hFtpSession As IntPtr, ByVal lpszDirectory As String) As Boolean

    Private Declare Function FtpOpenFile Lib "wininet.dll" Alias "FtpOpenFileA" (ByVal hFtpSession As IntPtr, ByVal sBuff As String, _
    ByVal Access As Integer, ByVal Flags As Integer, ByVal Context As Integer) As IntPtr

    ''' <summary>
    ''' These wrappers pass names to the server as given, so relative names resolve against the
    ''' server's current directory. They return False and set the last Win32 error on failure.
    ''' </summary>
    Private Declare Function FtpDeleteFile Lib "wininet.dll" Alias "FtpDeleteFileA" (ByVal hFtpSession As IntPtr, ByVal lpszFileName As String) As Boolean

    Private Declare Function FtpRemoveDirectory Lib "wininet.dll" Alias "FtpRemoveDirectoryA" (ByVal hFtpSession As IntPtr, ByVal lpszName As String) As Boolean

    Private Declare Function FtpCreateDirectory Lib "wininet.dll" Alias "FtpCreateDirectoryA" (ByVal hFtpSession As IntPtr, ByVal lpszName As String) As Boolean

    Private Declare Function FtpRenameFile Lib "wininet.dll" Alias "FtpRenameFileA" (ByVal hFtpSession As IntPtr, ByVal lpszOldName As String, ByVal lpszNewName As String) As Boolean

    ''' <summary>
    ''' The length is passed ByRef. CurrentDirectory supplies the buffer capacity on input.
    ''' </summary>
    Private Declare Function FtpGetCurrentDirectory Lib "wininet.dll" Alias "FtpGetCurrentDirectoryA" (ByVal hFtpSession As IntPtr, ByVal lpszCurrentDirectory As String, ByRef lpdwCurrentDirectory As Integer) As Boolean

#End Region

#Region " Enumerators "

    ''' <summary>
    ''' Passive mode options
    ''' </summary>
    Public Enum GHINFTPPassiveType As Integer
        ''' <summary>
        ''' Active adds no bits, while Passive equals INTERNET_FLAG_PASSIVE, so OpenConnection can
        ''' pass the enum straight in as the InternetConnect flags.
        ''' </summary>
        Active = 0
        Passive = INTERNET_FLAG_PASSIVE
    End Enum

    ''' <summary>
    ''' Transfer mode options
    ''' </summary>
    Public Enum GHINFTPTransferMode As Integer
        ASCII = FTP_TRANSFER_TYPE_ASCII
        Binary = FTP_TRANSFER_TYPE_BINARY
    End Enum

#End Region

#Region " Structures "

    ''' <summary>
    ''' Sequential layout with CharSet Auto matches the native find-data structure in the same
    ''' character width that the Auto declares of FtpFindFirstFile and InternetFindNextFile select.
    ''' The field order and the fixed string sizes must not change.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure WIN32_FIND_DATA
        Public FileAttributes As Integer
        Public CreationTime As System.Runtime.InteropServices.FILETIME
        Public LastAccessTime As System.Runtime.InteropServices.FILETIME
        Public LastWriteTime As System.Runtime.InteropServices.FILETIME
        ''' <summary>
        ''' The size arrives split into two 32-bit halves, and FileSize and DirectoryListing read
        ''' only FileSizeLow.
        ''' </summary>
        Public FileSizeHigh As Integer
        Public FileSizeLow As Integer
        Public dwReserved0 As Integer
        Public dwReserved1 As Integer
        ''' <summary>
        ''' ByValTStr embeds the name as a fixed run of MAX_PATH characters inside the structure, so
        ''' the marshaled string can carry trailing nul characters.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=MAX_PATH)> Public FileName As String
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=14)> Public AlternateFileName As String
    End Structure

#End Region

#Region " Delegate Handlers "

    ''' <summary>
    ''' PutFile and GetFile raise this synchronously after each buffer chunk. Every time they pass
    ''' the same GHINFTPTransferProgressArgs instance, updated through SetCompleted, so a handler
    ''' sees the running total as of that call.
    ''' </summary>
    Public Event TransferProgress(ByVal sender As Object, ByVal e As GHINFTPTransferProgressArgs)

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Returns/Sets the server's current directory
    ''' </summary>
    Public Property CurrentDirectory() As String
        Get

            ' Reads the server's working directory into a 1024-character nul-filled buffer and
            ' cuts the text at the first nul. For example, a reply of "/pub" puts the first nul at
            ' index 4, so "/pub" is returned. A failed call throws through RaiseError.
            Dim lReturn As Boolean
            Dim sResult As String
            Dim nPos As Integer
            Dim nLen As Integer

            sResult = New String(Convert.ToChar(0), 1024)
            nLen = 1024
            lReturn = FtpGetCurrentDirectory(m_hConnection, sResult, nLen)

            If Not lReturn Then
                RaiseError(Marshal.GetLastWin32Error())
                Return Nothing
            End If

            nPos = sResult.IndexOf(Convert.ToChar(0))
            If nPos >= 1 Then
                sResult = sResult.Substring(0, nPos)
            End If

            Return sResult
        End Get
        Set(ByVal value As String)

            ' Changes the working directory on the server. Relative names given later to the
            ' rename, delete, directory and transfer methods resolve against it.
            Dim bRetVal As Boolean

            bRetVal = FtpSetCurrentDirectory(m_hConnection, value)

            If Not bRetVal Then
                RaiseError(Marshal.GetLastWin32Error())
            End If

        End Set
    End Property

    ''' <summary>
    ''' Returns/Sets the transfer mode
    ''' </summary>
    Public Property TransferMode() As GHINFTPTransferMode
        Get
            ' Each transfer call (SimplePutFile, SimpleGetFile, PutFile, GetFile) reads the stored
            ' mode, so a change applies to the next transfer on the current connection.
            Return m_nType
        End Get
        Set(ByVal value As GHINFTPTransferMode)
            m_nType = value
        End Set
    End Property

    ''' <summary>
    ''' Returns/Sets the passive mode
    ''' </summary>
    Public Property PassiveMode() As GHINFTPPassiveType
        Get
            ' The constructor sets Active as the default. The stored value matters only when
            ' OpenConnection runs.
            Return m_nPassive
        End Get
        Set(ByVal value As GHINFTPPassiveType)
            m_nPassive = value
        End Set
    End Property

#End Region

#Region " Private Access Methods "

    ''' <summary>
    ''' Returns the last response text received from the server
    ''' </summary>
    ''' <returns>Error code and response text</returns>
    Private Function GetInternetLastReponse() As String

        ' Sizes the buffer in two passes. nLength starts at 0, so the first call only reports how
        ' many characters the text needs. A nul-filled buffer of that length then receives it, and
        ' the result is the numeric code, a colon and the response text.
        Dim nLength As Integer
        Dim nErr As Integer
        Dim sBuff As String = Nothing

        InternetGetLastResponseInfo(nErr, sBuff, nLength)
        sBuff = New String(Convert.ToChar(0), nLength)
        InternetGetLastResponseInfo(nErr, sBuff, nLength)

        Return String.Format("{0}: {1}", nErr, sBuff)

    End Function

    ''' <summary>
    ''' Raises an exception describing the given error
    ''' </summary>
    ''' <param name="nError">Windows error code</param>
    Private Sub RaiseError(ByVal nError As Integer)

        ' Looks up the text for nError in wininet's message table through
        ' modInternetUtilities.FormatMessage, writing into a 256-space buffer whose padding Trim
        ' removes. The method always ends by throwing GHINFTPException, so a failing public method
        ' reports through that exception rather than through its False return.
        Dim nFMFlags As Integer
        Dim nRetVal As Integer
        Dim ModuleHandle As Integer
        Dim nLength As Integer
        Dim nErr As Integer
        Dim sBuff As String
        Dim sFinalMessage As String
        Dim sModule As String = "wininet.dll"

        sBuff = New String(CChar(" "), 256)
        nFMFlags = FORMAT_MESSAGE_FROM_HMODULE
        ModuleHandle = GetModuleHandle(sModule)
        nRetVal = modInternetUtilities.FormatMessage(nFMFlags, ModuleHandle,
                    nError, 0, sBuff, 256, 0)

        sFinalMessage = String.Format("Error code: {0} Message: {1}", nError, sBuff.Trim)

        ' For code 12003 the FormatMessage text is replaced by the server's last response. The
        ' buffer length reuses the value of FORMAT_MESSAGE_FROM_HMODULE, &H800, which gives 2048
        ' characters.
        If nError = 12003 Then
            sBuff = New String(CChar(" "), FORMAT_MESSAGE_FROM_HMODULE)
            nLength = FORMAT_MESSAGE_FROM_HMODULE
            nRetVal = If(InternetGetLastResponseInfo(nErr, sBuff, nLength), -1, 0)
            sFinalMessage = sBuff.Trim
        End If

        Throw New GHINFTPException(sFinalMessage)

    End Sub

#End Region

#Region " Public Access Methods "

    ''' <summary>
    ''' Close the FTP connection to the server
    ''' </summary>
    Public Sub CloseConnection()

        ' Zeroing the field afterwards makes repeated calls, including those from OpenConnection
        ' and Dispose, skip the close.
        If (CInt(m_hConnection) <> 0) Then
            InternetCloseHandle(m_hConnection)
        End If

        m_hConnection = IntPtr.Zero

    End Sub

    ''' <summary>
    ''' Open a FTP connection to the server
    ''' </summary>
    ''' <param name="Server">FTP server host name or IP address</param>
    ''' <param name="User">User name to log in with</param>
    ''' <param name="Password">Password to log in with</param>
    ''' <param name="Port">FTP Port (default 21)</param>
    ''' <returns>True if connected successfully, False if unsuccessful</returns>
    Public Function OpenConnection(ByVal Server As String, ByVal User As String, _
        ByVal Password As String, Optional ByVal Port As Integer = INTERNET_DEFAULT_FTP_PORT) As Boolean

        ' Closing first means a repeated OpenConnection replaces the earlier connection handle,
        ' and m_hOpen from the constructor serves as the parent session. As a worked case, port 21
        ' passes unchanged while port 65000 reaches InternetConnect as the Short -536.
        CloseConnection()

        ' Port is passed as its 16-bit pattern, so values up to 65535 are accepted. The
        ' PassiveMode value goes in as the connection flags, so changing PassiveMode only
        ' takes effect at the next OpenConnection.
        m_hConnection = InternetConnect(m_hOpen, Server, CShort(If(Port > 32767 AndAlso Port <= 65535, Port - 65536, Port)), User, Password, _
            INTERNET_SERVICE_FTP, CInt(m_nPassive), IntPtr.Zero)

        ' A zero handle means the connect failed; RaiseError then throws, so a caller gets a
        ' GHINFTPException rather than False.
        If m_hConnection.Equals(IntPtr.Zero) Then
            RaiseError(Marshal.GetLastWin32Error())
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Places the remote file on the FTP Server
    ''' </summary>
    ''' <param name="LocalFile">Local file name</param>
    ''' <param name="RemoteFile">Remote file name</param>
    ''' <returns>True if successfully transfered, False otherwise</returns>
    Public Function SimplePutFile(ByVal LocalFile As String, ByVal RemoteFile As String) As Boolean
        Dim bVal As Boolean
        ' WinINet copies the whole local file in a single call, so no TransferProgress events are
        ' raised. The flags carry only the transfer mode.
        bVal = FTPPutFile(m_hConnection, LocalFile, RemoteFile, CInt(m_nType), 0)

        If bVal Then
            Return True
        Else
            RaiseError(Marshal.GetLastWin32Error())
            Return False
        End If
    End Function

    ''' <summary>
    ''' Gets the remote file from the FTP Server
    ''' </summary>
    ''' <param name="LocalFile">Local file name</param>
    ''' <param name="RemoteFile">Remote file name</param>
    ''' <returns>True if successfully transfered, False otherwise</returns>
    Public Function SimpleGetFile(ByVal LocalFile As String, ByVal RemoteFile As String) As Boolean

        Dim lReturn As Boolean

        ' The new local file gets normal attributes. The flags combine the transfer mode with
        ' RELOAD, and like SimplePutFile this raises no progress events.
        lReturn = FTPGetFile(m_hConnection, RemoteFile, LocalFile, False, _
                FILE_ATTRIBUTE_NORMAL,
                CInt(m_nType) Or INTERNET_FLAG_RELOAD, 0)


        If Not lReturn Then
            RaiseError(Marshal.GetLastWin32Error())
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Renames a file on the FTP Server
    ''' </summary>
    ''' <param name="ExistingName">Existing name</param>
    ''' <param name="NewName">New name</param>
    ''' <returns>True if renamed, False otherwise</returns>
    Public Function RenameFile(ByVal ExistingName As String, ByVal NewName As String) As Boolean

        Dim bVal As Boolean

        ' Both names go to the server unchanged, and a failed rename throws through RaiseError.
        bVal = FtpRenameFile(m_hConnection, ExistingName, NewName)

        If bVal Then
            Return True
        Else
            RaiseError(Marshal.GetLastWin32Error())
            Return False
        End If
    End Function

    ''' <summary>
    ''' Creates a new directory on the FTP server
    ''' </summary>
    ''' <param name="NewDirectory">New directory name</param>
    ''' <returns>True if created, False otherwise</returns>
    Public Function CreateDirectory(ByVal NewDirectory As String) As Boolean

        Dim bVal As Boolean

        ' The name is created relative to the server's current directory unless it is absolute.
        bVal = FtpCreateDirectory(m_hConnection, NewDirectory)

        If bVal Then
            Return True
        Else
            RaiseError(Marshal.GetLastWin32Error())
            Return False
        End If

    End Function

    ''' <summary>
    ''' Removes a directory from the FTP server
    ''' </summary>
    ''' <param name="NewDirectory">Directory name</param>
    ''' <returns>True if removed, False otherwise</returns>
    Public Function RemoveDirectory(ByVal NewDirectory As String) As Boolean

        Dim bVal As Boolean

        ' Failure, for example on a missing directory, throws through RaiseError with the WinINet
        ' error text.
        bVal = FtpRemoveDirectory(m_hConnection, NewDirectory)

        If bVal Then
            Return True
        Else
            RaiseError(Marshal.GetLastWin32Error())
            Return False
        End If

    End Function

    ''' <summary>
    ''' Deletes the remote file
    ''' </summary>
    ''' <param name="RemoteFile">Remote file name to delete</param>
    ''' <returns>True if removed, False otherwise</returns>
    Public Function DeleteFile(ByVal RemoteFile As String) As Boolean
        Dim bVal As Boolean
        ' The name is passed as given, and a failed delete throws rather than returning False.
        bVal = FtpDeleteFile(m_hConnection, RemoteFile)

        If bVal Then
            Return True
        Else
            RaiseError(Marshal.GetLastWin32Error())
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the file size of the remote file
    ''' </summary>
    ''' <param name="RemoteFile">Name of file to get size</param>
    ''' <returns>Size of the file in bytes, 0 if it was not found</returns>
    Public Function FileSize(ByVal RemoteFile As String) As Integer

        ' Uses the name as a search pattern and keeps only the first match. The find handle is
        ' closed straight away because no further entries are read.
        Dim hFile As IntPtr
        Dim dwError As Integer
        Dim PassiveV As New WIN32_FIND_DATA

        hFile = FtpFindFirstFile(m_hConnection, RemoteFile, _
                                PassiveV, 0, IntPtr.Zero)
        ' The error is captured right after the call, before InternetCloseHandle or any other API
        ' call can replace it.
        dwError = Marshal.GetLastWin32Error()

        If hFile.Equals(IntPtr.Zero) Then
            ' No match is reported as ERROR_NO_MORE_FILES and becomes a size of 0. Any other
            ' failure throws.
            If (dwError = ERROR_NO_MORE_FILES) Then
                Return 0
            Else
                RaiseError(dwError)
            End If
        Else
            InternetCloseHandle(hFile)
        End If

        ' With a wildcard pattern, this is the size of the first matching entry.
        Return PassiveV.FileSizeLow

    End Function

    ''' <summary>
    ''' Places file on the FTP Server
    ''' </summary>
    ''' <param name="LocalFile">Local file name</param>
    ''' <param name="RemoteFile">Remote file name</param>
    ''' <returns>True if file placed on FTP server, False otherwise</returns>
    Public Function PutFile(ByVal LocalFile As String, ByVal RemoteFile As String) As Boolean

        ' Streams the local file in chunks of BUFFERSIZE (255) bytes, so a 600-byte file goes out
        ' as 255, 255 and 90 with a TransferProgress event after each chunk. m_hFile holds the
        ' open remote handle, so one instance runs one streamed transfer at a time.
        Dim bytFBuffer(BUFFERSIZE - 1) As Byte
        Dim nTotalBytesRead As Integer
        Dim nBytesRead As Integer
        Dim nWritten As Integer
        Dim dwError As Integer
        Dim objEvent As GHINFTPTransferProgressArgs

        ' Names are trimmed, and null or blank names go to RaiseError, which throws.
        If LocalFile IsNot Nothing AndAlso RemoteFile IsNot Nothing Then
            LocalFile = LocalFile.Trim
            RemoteFile = RemoteFile.Trim

            If LocalFile.Length > 0 AndAlso RemoteFile.Length > 0 Then
                ' FileMode.Open requires the local file to exist. It is opened before the
                ' remote file.
                Dim objLocal As New System.IO.FileStream(LocalFile, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                m_hFile = FtpOpenFile(m_hConnection, RemoteFile, GENERIC_WRITE,
                                    CInt(m_nType), 0)
                If m_hFile.Equals(IntPtr.Zero) Then
                    dwError = Marshal.GetLastWin32Error()
                    objLocal.Close()
                    RaiseError(dwError)
                    Return False
                End If

                With objLocal
                    nTotalBytesRead = 0
                    objEvent = New GHINFTPTransferProgressArgs(LocalFile, CInt(.Length))
                    ' The loop runs until the count of bytes sent reaches the stream length taken
                    ' at the start. A Read that returns 0 bytes also ends it.
                    Do Until (nTotalBytesRead >= .Length)
                        nBytesRead = .Read(bytFBuffer, 0, BUFFERSIZE)
                        If nBytesRead > 0 Then
                            ' A short write, where nWritten is less than nBytesRead, is handled
                            ' like a failed call: both handles are closed and the error is thrown.
                            If InternetWriteFile(m_hFile, bytFBuffer(0), nBytesRead, nWritten) = 0 OrElse nWritten <> nBytesRead Then
                                dwError = Marshal.GetLastWin32Error()
                                .Close()
                                InternetCloseHandle(m_hFile)
                                RaiseError(dwError)
                                Return False
                            End If
                            nTotalBytesRead = nTotalBytesRead + nBytesRead
                            objEvent.SetCompleted(nTotalBytesRead)
                            RaiseEvent TransferProgress(Me, objEvent)
                        Else
                            Exit Do
                        End If
                    Loop
                    .Close()
                End With

                GARMEREX.Infrastructure.Internet.CGHINFTPWindows.InternetCloseHandle(m_hFile)

                Return True
            Else
                RaiseError(Marshal.GetLastWin32Error())
                Return False
            End If
        Else
            RaiseError(Marshal.GetLastWin32Error())
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns the directory listing from the FTP Server
    ''' </summary>
    ''' <param name="szFilter">File filter to use</param>
    ''' <returns>Array of GHINFTPDirectoryListing objects</returns>
    Public Function DirectoryListing(ByVal szFilter As String) As GHINFTPDirectoryListing()
        ' Enumerates matches for szFilter. The first entry comes from FtpFindFirstFile and the
        ' rest from repeated InternetFindNextFile calls on the same find handle. Each entry
        ' becomes a GHINFTPDirectoryListing in an ArrayList, which is then converted to a typed
        ' array.
        Dim lReturn As Boolean
        Dim dwError As Integer
        Dim hFind As IntPtr
        Dim PassiveV As New WIN32_FIND_DATA
        Dim objList As GHINFTPDirectoryListing
        Dim aryResult As New ArrayList
        Dim nPos As Integer
        Dim sCleanString As String

        ' Do the work
        hFind = FtpFindFirstFile(m_hConnection, szFilter, PassiveV, 0, IntPtr.Zero)
        dwError = Marshal.GetLastWin32Error()

        ' A zero handle with ERROR_NO_MORE_FILES means nothing matched and yields an empty array.
        ' Any other error throws.
        If hFind.Equals(IntPtr.Zero) AndAlso (dwError <> ERROR_NO_MORE_FILES) Then
            RaiseError(Marshal.GetLastWin32Error())
        End If

        If hFind.Equals(IntPtr.Zero) Then
            Return New GHINFTPDirectoryListing() {}
        End If

        dwError = NO_ERROR

        sCleanString = PassiveV.FileName
        nPos = sCleanString.IndexOf(Convert.ToChar(0))
        If nPos >= 1 Then
            sCleanString = sCleanString.Substring(0, nPos - 1)
        End If

        objList = New GHINFTPDirectoryListing(PassiveV.FileAttributes,
                    PassiveV.CreationTime,
                    PassiveV.LastAccessTime,
                    PassiveV.LastWriteTime,
                    PassiveV.FileSizeLow,
                    PassiveV.FileName)
        aryResult.Add(objList)

        Do
            With PassiveV
                ' Before each call, FileName is reset to a MAX_PATH-length run of nuls, matching
                ' the fixed size declared on the field.
                .FileName = New String(Convert.ToChar(0), MAX_PATH)
            End With
            lReturn = InternetFindNextFile(hFind, PassiveV)
            If Not lReturn Then
                dwError = Marshal.GetLastWin32Error()
                ' ERROR_NO_MORE_FILES is the normal end of the enumeration. Any other error closes
                ' the find handle and throws.
                If dwError = ERROR_NO_MORE_FILES Then
                    Exit Do
                Else
                    InternetCloseHandle(hFind)
                    RaiseError(dwError)
                    Exit Function
                End If
            End If

            sCleanString = PassiveV.FileName
            nPos = sCleanString.IndexOf(Convert.ToChar(0))
            If nPos >= 1 Then
                sCleanString = sCleanString.Substring(0, nPos - 1)
            End If

            objList = New GHINFTPDirectoryListing(PassiveV.FileAttributes,
                        PassiveV.CreationTime,
                        PassiveV.LastAccessTime,
                        PassiveV.LastWriteTime,
                        PassiveV.FileSizeLow,
                        PassiveV.FileName)
            aryResult.Add(objList)
        Loop

        InternetCloseHandle(hFind)

        ' ToArray with the element type builds a GHINFTPDirectoryListing array, which lets
        ' DirectCast succeed.
        Return DirectCast(aryResult.ToArray(GetType(GHINFTPDirectoryListing)), GHINFTPDirectoryListing())

    End Function

    ''' <summary>
    ''' Returns the requested file from the FTP Server
    ''' </summary>
    ''' <param name="LocalFile">Local file name</param>
    ''' <param name="RemoteFile">Remote file name</param>
    ''' <returns>True if file retrieved, False otherwise</returns>
    Public Function GetFile(ByVal LocalFile As String, ByVal RemoteFile As String) As Boolean

        ' Downloads in BUFFERSIZE chunks with a progress event after each, using FileSize's result
        ' as the expected total. For example, a reported size of 600 gives reads of 255, 255 and
        ' 90, after which the loop condition ends the transfer.
        Dim lReturn As Boolean
        Dim nSize As Integer
        Dim nBytesRead As Integer
        Dim nWritten As Integer
        Dim dwError As Integer
        Dim bytFBuffer(BUFFERSIZE - 1) As Byte
        Dim objEvent As GHINFTPTransferProgressArgs

        If LocalFile IsNot Nothing AndAlso RemoteFile IsNot Nothing Then
            LocalFile = LocalFile.Trim
            RemoteFile = RemoteFile.Trim

            If LocalFile.Length > 0 AndAlso RemoteFile.Length > 0 Then
                ' FileSize runs before FtpOpenFile, so its find handle is already closed when the
                ' transfer handle opens. If the size is 0 and the open still succeeds, the read
                ' loop is skipped and an empty local file is left.
                nSize = FileSize(RemoteFile)
                objEvent = New GHINFTPTransferProgressArgs(LocalFile, nSize)
                m_hFile = FtpOpenFile(m_hConnection, RemoteFile, GENERIC_READ,
                                    CInt(m_nType) Or INTERNET_FLAG_RELOAD, 0)
                If m_hFile.Equals(IntPtr.Zero) Then
                    RaiseError(Marshal.GetLastWin32Error())
                    Return False
                End If

                ' FileMode.Create makes or truncates the local file, and it is opened only after
                ' the remote open has succeeded.
                With New System.IO.FileStream(LocalFile, System.IO.FileMode.Create)
                    nBytesRead = 0
                    Do Until (nBytesRead >= nSize)
                        ' nWritten receives the number of bytes InternetReadFile delivered. A
                        ' successful read of 0 bytes means the server has no more data and ends
                        ' the loop even if nSize has not been reached.
                        lReturn = (InternetReadFile(m_hFile, bytFBuffer(0), BUFFERSIZE, nWritten) <> 0)
                        If lReturn Then
                            If nWritten = 0 Then Exit Do
                            nBytesRead = nBytesRead + nWritten
                            .Write(bytFBuffer, 0, nWritten)
                            objEvent.SetCompleted(nBytesRead)
                            RaiseEvent TransferProgress(Me, objEvent)
                        Else
                            dwError = Marshal.GetLastWin32Error()
                            .Close()
                            InternetCloseHandle(m_hFile)
                            RaiseError(dwError)
                            Exit Function
                        End If
                    Loop
                    .Close()
                End With

                InternetCloseHandle(m_hFile)

                Return True
            Else
                RaiseError(Marshal.GetLastWin32Error())
                Return False
            End If

        End If

        ' Null names fall through to this point and throw.
        RaiseError(Marshal.GetLastWin32Error())
        Return False


    End Function

#End Region

#Region " Constructor "

    Public Sub New()

        ' New instances start in ASCII transfer mode with active connections.
        m_nType = GHINFTPTransferMode.ASCII
        m_nPassive = GHINFTPPassiveType.Active

        ' INTERNET_OPEN_TYPE_PRECONFIG takes proxy settings from the system configuration. The
        ' session handle kept in m_hOpen is the parent of every connection OpenConnection makes.
        m_hOpen = InternetOpen("GARMEREX FTP 2004", INTERNET_OPEN_TYPE_PRECONFIG,
                            Nothing, Nothing, 0)


    End Sub

#End Region

#Region " Destructor And Dispose "

    ''' <summary>
    ''' Dispose is Friend, so code outside the assembly reaches it through the IDisposable
    ''' interface. The connection is closed before the session handle that owns it, and zeroing
    ''' m_hOpen makes a second Dispose skip the close.
    ''' </summary>
    Friend Sub Dispose() Implements IDisposable.Dispose

        CloseConnection()
        If Not m_hOpen.Equals(IntPtr.Zero) Then
            InternetCloseHandle(m_hOpen)
            m_hOpen = IntPtr.Zero
        End If

    End Sub


#End Region

#Region " Private Data Members "


    ''' <summary>
    ''' m_hOpen is the session handle from the constructor, m_hConnection is the current FTP
    ''' connection (zero when closed), and m_hFile is the remote file handle of the streamed
    ''' transfer in progress.
    ''' </summary>
    Private m_hOpen As IntPtr
    Private m_hConnection As IntPtr
    Private m_hFile As IntPtr
    ''' <summary>
    ''' These back the TransferMode and PassiveMode properties and are cast to Integer flags at the
    ''' moment of each API call.
    ''' </summary>
    Private m_nType As CGHINFTPWindows.GHINFTPTransferMode
    Private m_nPassive As CGHINFTPWindows.GHINFTPPassiveType

#End Region


End Class
