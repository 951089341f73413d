' Declares the WinINet and kernel32 functions and the constants that CGHINWeb's API download path
' and GHINFTPDirectoryListing rely on. Internet handles travel as 32-bit Integer values, and
' callers treat zero as failure. String arguments go to the ANSI, A-suffixed entry points. The
' file attribute flags are single bits, so a listing tests each one with And against the attribute
' word.
Imports System.Runtime.InteropServices

Module modInternetUtilities

    ''' <summary>
    ''' Option number that InternetSetOption pairs with a timeout in milliseconds.
    ''' </summary>
    Public Const INTERNET_OPTION_RECEIVE_TIMEOUT As Integer = 6

    ''' <summary>
    ''' Eight 16-bit fields in the order of the Win32 SYSTEMTIME layout.
    ''' </summary>
    Public Structure SYSTEMTIME
        Public wYear As Int16
        Public wMonth As Int16
        Public wDayOfWeek As Int16
        Public wDay As Int16
        Public wHour As Int16
        Public wMinute As Int16
        Public wSecond As Int16
        Public wMilliseconds As Int16
    End Structure

    ''' <summary>
    ''' Each flag is a distinct bit, so one value can carry several; &amp;H21 is read-only plus
    ''' archive.
    ''' </summary>
    Public Const FILE_ATTRIBUTE_READONLY As Integer = &H1
    Public Const FILE_ATTRIBUTE_HIDDEN As Integer = &H2
    Public Const FILE_ATTRIBUTE_SYSTEM As Integer = &H4
    Public Const FILE_ATTRIBUTE_DIRECTORY As Integer = &H10
    Public Const FILE_ATTRIBUTE_ARCHIVE As Integer = &H20
    Public Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
    Public Const FILE_ATTRIBUTE_TEMPORARY As Integer = &H100
    Public Const FILE_ATTRIBUTE_COMPRESSED As Integer = &H800
    Public Const FILE_ATTRIBUTE_OFFLINE As Integer = &H1000

    ''' <summary>
    ''' Passed to InternetOpenUrl to force a fresh download instead of a cached copy.
    ''' </summary>
    Public Const INTERNET_FLAG_RELOAD As Integer = &H80000000
    ''' <summary>
    ''' Chunk size for each InternetReadFile call and its buffer.
    ''' </summary>
    Public Const BUFFERSIZE As Integer = 4096

    ''' <summary>
    ''' Makes InternetOpen use the system's configured proxy settings.
    ''' </summary>
    Public Const INTERNET_OPEN_TYPE_PRECONFIG As Integer = 0
    Public Const INTERNET_OPEN_TYPE_DIRECT As Integer = 1

    ''' <summary>
    ''' Same bit as INTERNET_FLAG_RELOAD, but it belongs to HTTPQueryInfo's info level.
    ''' </summary>
    Public Const HTTP_QUERY_FLAG_REQUEST_HEADERS As Integer = &H80000000
    Public Const HTTP_QUERY_CONTENT_LENGTH As Integer = 5
    ''' <summary>
    ''' Combined with HTTP_QUERY_CONTENT_LENGTH so the header returns as an Integer instead of text.
    ''' </summary>
    Public Const HTTP_QUERY_FLAG_NUMBER As Integer = &H20000000

    Public Declare Auto Function FormatMessage Lib "kernel32" (ByVal dwFlags As Integer, _
                                              ByVal lpSource As Integer, _
                                              ByVal dwMessageId As Integer, _
                                              ByVal dwLanguageId As Integer, _
                                              ByVal lpBuffer As String, _
                                              ByVal nSize As Integer, _
                                              ByVal Arguments As Integer) _
                                              As Integer

    ''' <summary>
    ''' The count of bytes read comes back through the ByRef argument; zero marks the end of data.
    ''' </summary>
    Public Declare Function InternetReadFile Lib "wininet.dll" (ByVal hFile As Integer, ByVal bytBuffer() As Byte, ByVal lNumBytesToRead As Integer, ByRef dwNumberOfBytesRead As Integer) As Integer

    Public Declare Function InternetCloseHandle Lib "wininet.dll" (ByVal hInet As Integer) As Integer

    ''' <summary>
    ''' Proxy arguments are marshaled as ANSI strings; CGHINWeb passes Nothing for both.
    ''' </summary>
    Public Declare Function InternetOpen Lib "wininet.dll" Alias "InternetOpenA" (ByVal szAgent As String, ByVal nAccessType As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal szProxyName As String, <MarshalAs(UnmanagedType.LPStr)> ByVal szProxyBypass As String, ByVal nFlags As Integer) As Integer

    ''' <summary>
    ''' nValue receives the number directly; lBufferLength gives its size by reference.
    ''' </summary>
    <DllImport("wininet.dll", EntryPoint:="HttpQueryInfoA")> _
            Public Function HTTPQueryInfo(ByVal hHttpRequest As Integer, ByVal lInfoLevel As Integer, ByRef nValue As Integer, ByRef lBufferLength As Integer, ByRef nPtrIndex As IntPtr) As Integer

    End Function

    Public Declare Function InternetOpenUrl Lib "wininet.dll" Alias "InternetOpenUrlA" (ByVal hInternetSession As Integer, ByVal lpszUrl As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpszHeaders As String, ByVal dwHeadersLength As Integer, ByVal dwFlags As Integer, ByVal dwContext As Integer) As Integer

    ''' <summary>
    ''' lpBuffer is passed by reference so the option is read from an Integer, making dwBufferLength
    ''' 4.
    ''' </summary>
    Public Declare Function InternetSetOption Lib "wininet.dll" Alias "InternetSetOptionA" (ByVal hInternet As Integer, ByVal dwOption As Integer, ByRef lpBuffer As Integer, ByVal dwBufferLength As Integer) As Boolean

End Module
