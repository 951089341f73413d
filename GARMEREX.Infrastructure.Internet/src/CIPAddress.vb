Option Strict On
Imports System.Net
Imports System.Web
Imports System.IO
Imports System.Runtime.InteropServices

''' -----------------------------------------------------------------------------
''' Project	 : GARMEREX.Infrastructure.Internet
''' Class	 : CIPAddress
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Internet IP Utilities
''' </summary>
''' -----------------------------------------------------------------------------
Public Class CIPAddress

    ''' <summary>
    ''' When the lookup returns no entry the function falls through and returns Nothing. Lookup
    ''' errors raised by Dns reach the caller.
    ''' </summary>
    Public Shared Function HostNameFromIP(ByVal IPAddress As String) As String
        Dim objHostEntry As IPHostEntry = Dns.GetHostByAddress(IPAddress)
        If (objHostEntry Is Nothing = False) Then Return objHostEntry.HostName
    End Function

    ''' <summary>
    ''' Only the first address in the list is returned. If the list is empty, or there is no
    ''' entry, the result is Nothing.
    ''' </summary>
    Public Shared Function IPAddressFromHostName(ByVal HostName As String) As String
        Dim objHostEntry As IPHostEntry = Dns.GetHostByName(HostName)
        If (objHostEntry Is Nothing = False) AndAlso (objHostEntry.AddressList.Length > 0) Then
            Return objHostEntry.AddressList(0).ToString
        End If
    End Function

    Public Shared Function ConnectedToInternet() As Boolean
        ' This can't really check to see if you are connected to internet, it checks for an
        ' IP address other than a loopback address (127.0.0.1).  Most NIC cards WILL have a loopback of 127.0.0.1,
        ' but instantiate an IPAddress = nothing.  Other cards will have a loopback of 0.0.0.0.
        ' Both will error.  
        ' However any other NIC that works will not have the loopback address.

        Dim objTarget As Net.IPHostEntry = Net.Dns.GetHostByName(Net.Dns.GetHostName)

        ' loop through the hostentry.  if you find one other than the 
        ' loopback address then you can assume you ARE connected to the internet.
        For Each IA As Net.IPAddress In objTarget.AddressList
            ' Each address overwrites the result, so the loop stops at the first non-loopback
            ' address. With only loopback addresses, or none, the result stays False.
            ConnectedToInternet = Not Net.IPAddress.IsLoopback(IA)
            If ConnectedToInternet Then Exit For
        Next

    End Function

    ''' <summary>
    ''' This checks for a connection to an outside world.  It starts by checking
    ''' for a non-loopback IPaddress, then tries to access the given address.
    ''' If both succeed, then you are connected and the function returns true.
    ''' </summary>
    ''' <param name="szURL">Address of the web page to request</param>
    ''' <returns>True if you are connected, False otherwise</returns>
    Public Shared Function ConnectedToInternet(ByVal szURL As String) As Boolean
        ' The local address check runs first, so no web request is made when the machine has
        ' only loopback addresses.
        ConnectedToInternet = CIPAddress.ConnectedToInternet
        If ConnectedToInternet Then
            Dim bStatus As Boolean = True
            Try
                With New CGHINWeb()
                    .URL = szURL
                    ' This counts as connected only when the page comes back with at least one
                    ' character. A Nothing result counts as zero length. The timeout is in
                    ' milliseconds.
                    Return If(.GetPageAPI(True, 60000)?.Length, 0) > 0  ' 1 minute for now.
                End With
            Catch ex As Exception
                ' Any failure while fetching the page counts as not connected and is not
                ' passed on.
                bStatus = False
            End Try
            ' This line is reached only after an exception, because a successful fetch returns
            ' from inside the With block.
            ConnectedToInternet = bStatus
        End If
    End Function


End Class

''' <summary>
''' One directory entry. The attribute bit field is split into separate Boolean flags.
''' </summary>
Public Structure GHINFTPDirectoryListing

    Public [ReadOnly] As Boolean
    Public Hidden As Boolean
    Public System As Boolean
    Public Directory As Boolean
    Public Archive As Boolean
    Public Normal As Boolean
    Public Temporary As Boolean
    Public Compressed As Boolean
    Public Offline As Boolean
    Public CreationTime As Date
    Public LastAccessTime As Date
    Public LastWriteTime As Date
    Public FileSize As Integer
    Public Filename As String

    Friend Sub New(ByVal nAttrib As Integer, ByVal dtCreationTime As Date, ByVal dtLastAccessTime As Date, ByVal dtLastWriteTime As Date, _
                    ByVal nFileSize As Integer, ByVal szFilename As String)
        ' Each flag tests one bit of nAttrib. For example, nAttrib = &H21 sets Archive and
        ' ReadOnly and leaves every other flag False.
        Me.Archive = (nAttrib And FILE_ATTRIBUTE_ARCHIVE) <> 0
        Me.Compressed = (nAttrib And FILE_ATTRIBUTE_COMPRESSED) <> 0
        Me.Directory = (nAttrib And FILE_ATTRIBUTE_DIRECTORY) <> 0
        Me.Hidden = (nAttrib And FILE_ATTRIBUTE_HIDDEN) <> 0
        Me.Normal = (nAttrib And FILE_ATTRIBUTE_NORMAL) <> 0
        Me.Offline = (nAttrib And FILE_ATTRIBUTE_OFFLINE) <> 0
        Me.[ReadOnly] = (nAttrib And FILE_ATTRIBUTE_READONLY) <> 0
        Me.System = (nAttrib And FILE_ATTRIBUTE_SYSTEM) <> 0
        Me.Temporary = (nAttrib And FILE_ATTRIBUTE_TEMPORARY) <> 0
        Me.CreationTime = dtCreationTime
        Me.LastAccessTime = dtLastAccessTime
        Me.LastWriteTime = dtLastWriteTime
        Me.FileSize = nFileSize
        Me.Filename = szFilename
    End Sub

    ''' <summary>
    ''' The FILETIME arguments are not read here. All three times are set to the current local
    ''' time.
    ''' </summary>
    Friend Sub New(ByVal nAttrib As Integer, ByVal lCreationTime As FILETIME, ByVal lLastAccessTime As FILETIME, ByVal lLastWriteTime As FILETIME, _
                    ByVal nFileSize As Integer, ByVal szFilename As String)
        Me.New(nAttrib, Now, Now, Now, nFileSize, szFilename)
    End Sub

End Structure
