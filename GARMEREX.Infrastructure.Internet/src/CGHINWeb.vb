' Fetches web content over HTTP in three ways: through the WinINet calls declared in
' modInternetUtilities, through HttpWebRequest with a shared cookie container, and through a
' WebClient. Callers set URL, fill the Form and QueryString collections, optionally set
' PostMethod, then call one of the Get methods. The Stream variants do the transfer and the String
' variants decode their result. The query string lives in the WebClient's own collection, so
' WebClient calls append it themselves, while the other two paths build it with
' GetPayloadFromNameValue. Each Get call can clear both collections afterwards so the next request
' starts empty.
Imports System.Net
Imports System.Text
Imports System.Web
Imports System.IO
Imports System.Runtime.InteropServices

''' -----------------------------------------------------------------------------
''' Project	 : GARMEREX.Infrastructure.Internet
''' Class	 : CGHINWeb
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Basic web get/post handler.
''' </summary>
''' -----------------------------------------------------------------------------

Public Class CGHINWeb

    Implements IDisposable

    ' Properties that you need
    ' URL to access
    ' Method ("GET" or "POST")

    ''' <summary>
    ''' Raised after each block of a download is read.
    ''' </summary>
    Public Event DownloadProgress(ByVal sender As Object, ByVal e As ProgressEventArgs)

    ''' <summary>
    ''' Progress snapshot raised by GetPageAPIToStream; one instance is reused and updated for every
    ''' block of a single download.
    ''' </summary>
    Public Class ProgressEventArgs

        Public SizeDownloaded As Integer
        Public SizeTotal As Integer
        Public URL As String

        ''' <summary>
        ''' Rounded share of SizeTotal already read, clamped to 0..100; e.g. 512 of 2048 bytes gives
        ''' 25. A zero total, meaning the length is unknown, gives 0 instead of dividing by zero.
        ''' </summary>
        Public Function Percentage() As Integer
            If SizeTotal = 0 Then Return 0
            ' "/" divides as Double, and Convert.ToInt32 rounds halves to the nearest even number
            ' rather than truncating.
            Percentage = Convert.ToInt32(SizeDownloaded / SizeTotal * 100)
            If (Percentage > 100) Then Percentage = 100
        End Function

        ''' <summary>
        ''' The switch to MB happens at 1000 KB, not 1024, so 1,536,000 bytes shows "1.46 MB" while
        ''' 1,000,000 bytes (976.56 KB) still shows "977 KB".
        ''' </summary>
        Public Function Display() As String
            Dim dKB As Decimal = Convert.ToDecimal(SizeDownloaded / 1024)
            Dim dMB As Decimal = Convert.ToDecimal(SizeDownloaded / 1024 / 1024)

            Dim dKBTotal As Decimal = Convert.ToDecimal(SizeTotal / 1024)
            Dim dMBTotal As Decimal = Convert.ToDecimal(SizeTotal / 1024 / 1024)

            If SizeTotal = 0 Then   ' Don't know total size.
                If dKB >= 1000 Then
                    Return String.Format("{0} MB", dMB.ToString("0.00"))
                Else
                    Return String.Format("{0} KB", dKB.ToString("0"))
                End If
            Else    ' Know total size.
                ' Downloaded bytes are shown in MB only when the total is also in MB; a total
                ' under 1000 KB keeps both values in KB.
                If dKB >= 1000 And dKBTotal >= 1000 Then
                    Return String.Format("{0} MB of {1} MB", dMB.ToString("0.00"), dMBTotal.ToString("0.00"))
                ElseIf dKBTotal >= 1000 Then
                    Return String.Format("{0} KB of {1} MB", dKB.ToString("0"), dMBTotal.ToString("0.00"))
                Else
                    Return String.Format("{0} KB of {1} KB", dKB.ToString("0"), dKBTotal.ToString("0"))
                End If
            End If

        End Function
    End Class

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Used as is by GetContentToStream; the other paths append a query string or scheme only to a
    ''' local copy.
    ''' </summary>
    Private m_szURL As String
    ''' <summary>
    ''' Read only by GetContentToStream, to choose between UploadValues and DownloadData.
    ''' </summary>
    Private m_nPostMethod As GARMEREXWebPostMethod
    ''' <summary>
    ''' Request body pairs: url-encoded by GetPageToStream and passed to UploadValues by
    ''' GetContentToStream; GetPageAPIToStream does not send them.
    ''' </summary>
    Private m_objForm As New Specialized.NameValueCollection
    ''' <summary>
    ''' Besides doing GetContentToStream's transfers, it holds the QueryString collection that every
    ''' path reads.
    ''' </summary>
    Private m_objWebClient As New WebClient()
    ''' <summary>
    ''' Kept across calls so cookies set by one GetPageToStream response go out on later ones; the
    ''' other paths don't use it.
    ''' </summary>
    Private m_objCookie As New Net.CookieContainer

    Public ReadOnly Property CookieContainer() As CookieContainer
        Get
            Return m_objCookie
        End Get
    End Property

    Public Property URL() As String
        Get
            Return m_szURL
        End Get
        Set(ByVal Value As String)
            m_szURL = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the post method.
    ''' </summary>
    Public Property PostMethod() As GARMEREXWebPostMethod
        Get
            Return m_nPostMethod
        End Get
        Set(ByVal Value As GARMEREXWebPostMethod)
            m_nPostMethod = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns a collection for the form payload.  Name/Value pair
    ''' "mine" = "this&that&theother"
    ''' </summary>
    Public ReadOnly Property Form() As Specialized.NameValueCollection
        Get
            Return m_objForm
        End Get
    End Property

    ''' <summary>
    ''' Returns a collection for the query string payload.  Name/Value pair
    ''' "mine" = "this&that&theother"
    ''' </summary>
    Public ReadOnly Property QueryString() As Specialized.NameValueCollection
        Get
            ' Returns the WebClient's own collection, so entries added here are what WebClient
            ' transfers append to the address.
            Return m_objWebClient.QueryString
        End Get
    End Property

    ''' <summary>
    ''' Converts the current name/value collection to a proper "payload" string.
    ''' Does proper url encoding.
    ''' </summary>
    ''' <param name="objNV">The name/value collection to convert</param>
    ''' <returns>The url encoded payload string</returns>
    Private Function GetPayloadFromNameValue(ByVal objNV As Specialized.NameValueCollection) As String
        ' Nothing for an absent or empty collection; callers test it with ?.Length, so no "?" and
        ' no body gets added.
        If objNV Is Nothing OrElse objNV.Count = 0 Then Return Nothing
        Dim NV As Specialized.NameObjectCollectionBase.KeysCollection = objNV.Keys()
        Dim sbPayload As New StringBuilder
        ' Iterates by index; a key with several values yields them comma-joined in one pair.
        ' Example: a="x y", b="1&2" becomes "a=x+y&b=1%262".
        For ii As Integer = 0 To objNV.Count - 1
            If sbPayload.Length > 0 Then sbPayload.Append("&")
            sbPayload.Append(HttpUtility.UrlEncode(NV(ii)))
            sbPayload.Append("=")
            sbPayload.Append(HttpUtility.UrlEncode(objNV(ii)))
        Next
        Return sbPayload.ToString
    End Function

    ''' <summary>
    ''' Downloads URL plus query string through WinINet into a memory stream at position 0, raising
    ''' DownloadProgress per block; Form is not sent. If the session or URL can't be opened, the
    ''' stream comes back empty instead of throwing. nTimeout is the receive timeout in
    ''' milliseconds.
    ''' </summary>
    Public Function GetPageAPIToStream(ByVal bClearPayload As Boolean, Optional nTimeout As Integer = 60000) As MemoryStream
        Dim iTarget As Integer
        Dim ihFile As Integer
        Dim _iInternetSessionHandle As Integer
        Dim nIndexRead As Integer
        Dim bStatus As Boolean
        Dim lLength As Integer

        Dim sAddress As String = Me.URL
        GetPageAPIToStream = New MemoryStream
        Try
            Dim szQueryString As String = GetPayloadFromNameValue(Me.QueryString)
            _iInternetSessionHandle = modInternetUtilities.InternetOpen("GARMEREX FTP", modInternetUtilities.INTERNET_OPEN_TYPE_PRECONFIG, Nothing, Nothing, 0)
            ' ?.Length is Nothing for a Nothing payload, and Nothing > 0 is not True, so the
            ' address stays unchanged.
            If szQueryString?.Length > 0 Then sAddress = String.Format("{0}?{1}", sAddress, szQueryString)
            ' A nonzero handle means the session opened; zero skips to returning the empty stream.
            If _iInternetSessionHandle Then
                If sAddress.ToUpper.StartsWith("HTTP://") = False AndAlso sAddress.ToUpper.StartsWith("HTTPS://") = False Then
                    sAddress = String.Format("HTTP://{0}", sAddress)
                End If
                ' The final 4 is the byte size of the Integer timeout passed by reference.
                modInternetUtilities.InternetSetOption(_iInternetSessionHandle, modInternetUtilities.INTERNET_OPTION_RECEIVE_TIMEOUT, nTimeout, 4)
                iTarget = modInternetUtilities.InternetOpenUrl(_iInternetSessionHandle, sAddress, Nothing, 0, INTERNET_FLAG_RELOAD, 0)
                ' Only error 12029 triggers retries: up to five more attempts, stopping early once
                ' a handle comes back or the error changes.
                If iTarget <= 0 AndAlso Marshal.GetLastWin32Error() = 12029 Then
                    Dim nError As Integer = Marshal.GetLastWin32Error
                    Dim nCount As Integer
                    Do While nCount < 5 AndAlso iTarget <= 0 AndAlso nError = 12029
                        iTarget = modInternetUtilities.InternetOpenUrl(_iInternetSessionHandle, sAddress, Nothing, 0, INTERNET_FLAG_RELOAD, 0)
                        nError = Marshal.GetLastWin32Error
                        nCount += 1
                    Loop
                End If
                If iTarget > 0 Then
                    ' Content-Length arrives as a number straight into lLength; without that
                    ' header lLength stays 0, which ProgressEventArgs treats as an unknown total.
                    bStatus = modInternetUtilities.HTTPQueryInfo(iTarget, HTTP_QUERY_FLAG_NUMBER Or HTTP_QUERY_CONTENT_LENGTH, lLength, Marshal.SizeOf(lLength), Nothing) = 0
                    Dim objEventArgs As New ProgressEventArgs
                    objEventArgs.SizeTotal = lLength
                    objEventArgs.SizeDownloaded = 0
                    objEventArgs.URL = sAddress
                    Do
                        ' 4096-byte blocks, so progress fires about once per 4 KB.
                        Dim bBuffer(BUFFERSIZE - 1) As Byte
                        ' The loop ends when InternetReadFile returns 0 or reads zero bytes; that
                        ' last read still raises one final progress event with the full count.
                        ihFile = InternetReadFile(iTarget, bBuffer, BUFFERSIZE, nIndexRead)
                        If ihFile AndAlso nIndexRead > 0 Then
                            GetPageAPIToStream.Write(bBuffer, 0, nIndexRead)
                        End If
                        With objEventArgs
                            .SizeDownloaded += nIndexRead
                        End With
                        RaiseEvent DownloadProgress(Me, objEventArgs)
                    Loop While (ihFile AndAlso nIndexRead > 0)
                    ' Handles are zeroed after closing so the Finally block doesn't close them a
                    ' second time.
                    InternetCloseHandle(iTarget)
                    iTarget = 0
                End If
                InternetCloseHandle(_iInternetSessionHandle)
                _iInternetSessionHandle = 0
            End If
            ' Rewound so callers read from the start.
            GetPageAPIToStream.Position = 0

        Finally
            ' After an exception, this closes whatever handles are still open; a nonzero Integer
            ' converts to True.
            If iTarget Then modInternetUtilities.InternetCloseHandle(iTarget)
            If _iInternetSessionHandle Then InternetCloseHandle(_iInternetSessionHandle)

            ' Clearing runs even when the download fails.
            If bClearPayload Then
                Me.m_objForm.Clear()
                Me.m_objWebClient.QueryString.Clear()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Gathers the web page using the API (InternetOpen...)
    ''' </summary>
    Public Function GetPageAPI(ByVal bClearPayload As Boolean, Optional nTimeout As Integer = 60000) As String
        ' Decoded as ASCII, so bytes above 127 become "?".
        Dim ms As MemoryStream = GetPageAPIToStream(bClearPayload, nTimeout)
        Dim sr As New StreamReader(ms, System.Text.Encoding.ASCII)
        GetPageAPI = sr.ReadToEnd
        sr.Close()
    End Function

    ''' <summary>
    ''' Gathers the web page to a temporary stream.
    ''' </summary>
    Public Function GetPageToStream(ByVal bClearPayload As Boolean) As Stream
        ' Sends a POST with the url-encoded form when Form has entries, otherwise a GET; the query
        ' string goes on the URL either way. It returns the live response stream, which the caller
        ' must read and close.
        Try
            Dim sPostData As String = GetPayloadFromNameValue(Me.Form())
            Dim sQS As String = GetPayloadFromNameValue(Me.QueryString())
            Dim sAddress As String = Me.URL
            If sQS?.Length > 0 Then sAddress = String.Format("{0}?{1}", sAddress, sQS)
            ' Setup request, use form if present.
            Dim objHttpRequest As Net.HttpWebRequest = WebRequest.Create(sAddress)
            ' The shared container carries cookies between calls on this instance.
            objHttpRequest.CookieContainer = m_objCookie
            If sPostData?.Length > 0 Then
                objHttpRequest.Method = "POST"
                objHttpRequest.ContentType = "application/x-www-form-urlencoded"

                ' ContentLength must be set from the encoded byte count before the request stream
                ' is opened and written.
                Dim objRequestBytes As Byte() = Encoding.UTF8.GetBytes(sPostData)
                objHttpRequest.ContentLength = objRequestBytes.Length
                Dim objRequestStream As Stream = objHttpRequest.GetRequestStream()
                objRequestStream.Write(objRequestBytes, 0, objRequestBytes.Length)
                objRequestStream.Close()
            Else
                objHttpRequest.Method = "GET"
            End If
            ' GetResponse throws a WebException for error status codes, and it propagates to the
            ' caller.
            Dim objWebResponse As Net.WebResponse = objHttpRequest.GetResponse
            Return objWebResponse.GetResponseStream()
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs after the request was built and sent, so clearing cannot alter the body already
            ' written.
            If bClearPayload Then
                Me.m_objForm.Clear()
                Me.m_objWebClient.QueryString.Clear()
            End If

        End Try
    End Function

    Public Function GetPage(ByVal bClearPayload As Boolean) As String
        Dim objStream As Stream = GetPageToStream(bClearPayload)
        ' Disposing the reader also closes the response stream from GetPageToStream.
        Using objReader As New StreamReader(objStream, System.Text.Encoding.GetEncoding("utf-8"))
            GetPage = objReader.ReadToEnd()
            objReader.Close()
        End Using
    End Function

    ''' <summary>
    ''' Gets page or binary content, saves to a stream.
    ''' </summary>
    ''' <param name="bClearPayload">Clears the form and query string afterwards</param>
    ''' <returns>The content in a memory stream</returns>
    Public Function GetContentToStream(Optional ByVal bClearPayload As Boolean = False) As MemoryStream
        ' Transfers via the WebClient, which appends its QueryString itself: a POST with Form as
        ' url-encoded values when PostMethod is Post, otherwise a plain download. The bytes are
        ' wrapped in a memory stream at position 0.
        Try
            Dim rq As WebRequest = WebRequest.Create(m_szURL)
            Dim rq2 As HttpWebRequest = rq
            rq2.MaximumAutomaticRedirections = 1000
            rq2.AllowAutoRedirect = False
            rq2 = Nothing
            Dim b() As Byte
            If m_nPostMethod = GARMEREXWebPostMethod.Post Then
                b = m_objWebClient.UploadValues(m_szURL, "POST", m_objForm)
            Else
                b = m_objWebClient.DownloadData(m_szURL)
            End If

            ' Clearing happens only after a successful transfer; if the transfer throws, Form and
            ' QueryString keep their entries.
            If bClearPayload Then
                m_objForm.Clear()
                m_objWebClient.QueryString.Clear()
            End If

            ' The stream wraps the downloaded array directly.
            Dim ms As New MemoryStream(b)
            ms.Position = 0

            Return ms
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Gets page or binary content, returns as a string.  Assumes ASCII content, beware of binary content.
    ''' </summary>
    ''' <param name="bClearPayload">Clears the form and query string afterwards</param>
    ''' <returns>The string.  If this is a file, this will be the file contents.</returns>
    Public Function GetContent(Optional ByVal bClearPayload As Boolean = False) As String
        ' Decoded as ASCII like GetPageAPI, so non-ASCII bytes are lost.
        Dim ms As MemoryStream = GetContentToStream(bClearPayload)
        Dim sr As New StreamReader(ms, System.Text.Encoding.ASCII)
        GetContent = sr.ReadToEnd
        sr.Close()
    End Function

    ''' <summary>
    ''' Releases the WebClient and drops Form; afterwards Form returns Nothing, and QueryString or
    ''' any Get call fails on the missing client.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        With Me
            Me.m_objWebClient.Dispose()
            Me.m_objWebClient = Nothing
            Me.m_objForm = Nothing
        End With
    End Sub

End Class
