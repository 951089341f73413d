' Chooses and manages how the program reaches the Internet: an existing LAN link, the ATT dialer
' (CATTConnect) or a named dial-up entry (CDUNConnection). CheckConnection acts on the current
' method. LAN probes connectivity on every call, while ATT and DUN dial only when the cached
' m_bConnected flag is false, creating their dialer object on first use. That flag is shared by
' CheckConnection, the Method setter, PromptForMethod and the dialer event handlers, which keep it
' in step with connection events. HangUp, also run by Dispose, releases both dialers and clears
' them, so a later check builds fresh ones.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Internet.ATT

Public Enum GARMEREXConnectionMethod
    <System.ComponentModel.Description("Existing LAN Connection")> LAN
    <System.ComponentModel.Description("AT&T Dialer")> ATT
    <System.ComponentModel.Description("Dial-up Networking Connection")> DUN
End Enum

Public Class CInternetConnection
    Implements IDisposable

    ''' <summary>
    ''' Dialer for the ATT method, created on the first ATT check and released by HangUp; it is
    ''' declared WithEvents so that its status events can update m_bConnected.
    ''' </summary>
    Private WithEvents m_objConnect As CATTConnect
    Private WithEvents m_objDUN As CDUNConnection
    ''' <summary>
    ''' Cached connection state. For ATT and DUN, a True value skips redialing, so changing the
    ''' target has to reset it.
    ''' </summary>
    Private m_bConnected As Boolean
    Private m_nMethod As GARMEREXConnectionMethod
    Private m_szDUN As String

    Public Sub Dispose() Implements IDisposable.Dispose
        HangUp()
    End Sub

    Public Sub New(Optional ByVal nStartMethod As GARMEREXConnectionMethod = GARMEREXConnectionMethod.ATT, _
                   Optional ByVal szDUN As String = Nothing)
        m_nMethod = nStartMethod
        m_szDUN = szDUN
    End Sub

    Public Function PromptForMethod(Optional ByVal frmOwner As Form = Nothing) As Boolean
        Dim bRet As Boolean
        Dim dialog As frmSetupConnection

        ' The dialog is given Nothing rather than m_szDUN, so its entry list starts on the first
        ' entry.
        dialog = New frmSetupConnection(m_nMethod, Nothing)

        If SetupModalDialog(dialog, False, frmOwner) = DialogResult.OK Then
            bRet = True

            ' A new method or entry name invalidates the cached state, so the next CheckConnection
            ' dials again. String.Equals treats two Nothing values as equal. DUNConnection is
            ' Nothing for non-DUN methods, so choosing LAN or ATT clears m_szDUN.
            If m_nMethod <> dialog.ConnectMethod OrElse Not String.Equals(m_szDUN, dialog.DUNConnection) Then
                m_bConnected = False
            End If
            m_nMethod = dialog.ConnectMethod
            m_szDUN = dialog.DUNConnection
        End If

        ' The form is closed and disposed whatever the dialog result.
        dialog.Close()
        dialog.Dispose()
        dialog = Nothing

        Return bRet
    End Function

    Public Property Method() As GARMEREXConnectionMethod
        Get
            Return m_nMethod
        End Get
        Set(ByVal Value As GARMEREXConnectionMethod)
            ' Only a real change resets the flag. The DUN setter below never resets it.
            If m_nMethod <> Value Then
                m_bConnected = False
            End If
            m_nMethod = Value
        End Set
    End Property

    Public Property DUN() As String
        Get
            Return m_szDUN
        End Get
        Set(ByVal Value As String)
            m_szDUN = Value
        End Set
    End Property

    ''' <summary>
    ''' Hangs up only when the flag says connected, but disposes whichever dialers exist either way.
    ''' The DUN entry is also disconnected by name. m_bConnected itself is changed only through the
    ''' dialers' events.
    ''' </summary>
    Public Sub HangUp()
        If Not m_objConnect Is Nothing Then
            If m_bConnected Then
                m_objConnect.HangUp()
            End If
            m_objConnect.Dispose()
        End If

        If Not m_objDUN Is Nothing Then
            If m_bConnected Then
                m_objDUN.HangUp()
            End If

            m_objDUN.DisconnectByName(m_szDUN)
            m_objDUN.Dispose()
        End If

        m_objConnect = Nothing
        m_objDUN = Nothing
    End Sub

    ''' <summary>
    ''' Returns m_bConnected after acting on the method. For example, with DUN selected, the flag
    ''' False and m_szDUN absent from the system list, nothing is dialed and False is returned.
    ''' </summary>
    Public Overloads Function CheckConnection(ByVal URL As String, _
                                              ByVal bDialAutomatically As Boolean) As Boolean
        Select Case m_nMethod
            Case GARMEREXConnectionMethod.LAN
                m_bConnected = ConnectedToInternet(URL)

            Case GARMEREXConnectionMethod.ATT
                If Not m_bConnected Then
                    If m_objConnect Is Nothing Then
                        m_objConnect = New CATTConnect()
                    Else
                        ' An existing ATT dialer is hung up before redialing.
                        m_objConnect.HangUp()
                    End If

                    m_bConnected = m_objConnect.DialInterface(bDialAutomatically)
                End If

            Case GARMEREXConnectionMethod.DUN
                ' Passing Nothing makes DUNConnectionExists check m_szDUN.
                If Not m_bConnected AndAlso DUNConnectionExists(Nothing) Then
                    If m_objDUN Is Nothing Then
                        m_objDUN = New CDUNConnection()
                    Else
                        m_objDUN.HangUp()
                    End If

                    ' Any open link under the same name is dropped before dialing.
                    m_objDUN.DisconnectByName(m_szDUN)
                    Try
                        ' The second argument is the inverse of bDialAutomatically. Any exception
                        ' from dialing counts as not connected.
                        m_bConnected = m_objDUN.DialWithInterface(m_szDUN, (bDialAutomatically = False), Nothing, Nothing, Nothing)
                    Catch ex As Exception
                        m_bConnected = False
                    End Try
                End If
        End Select

        Return m_bConnected
    End Function

    Public Overloads Function CheckConnection(ByVal URL As String) As Boolean
        ' Defaults to no automatic dialing. The parameterless overload also passes a Nothing URL,
        ' which gives the general LAN check.
        Return CheckConnection(URL, False)
    End Function

    Public Overloads Function CheckConnection() As Boolean
        Return CheckConnection(Nothing)
    End Function

    Private Function ConnectedToInternet(ByVal szServer As String) As Boolean
        If szServer Is Nothing OrElse szServer.Length = 0 Then
            Return CIPAddress.ConnectedToInternet()
        Else
            Return CIPAddress.ConnectedToInternet(szServer)
        End If
    End Function

    ''' <summary>
    ''' Compares names without regard to case against the system list. Returns False when the list
    ''' is Nothing or when both szDUN and m_szDUN are Nothing.
    ''' </summary>
    Public Function DUNConnectionExists(Optional ByVal szDUN As String = Nothing) As Boolean
        Dim bRet As Boolean
        Dim vecList() As String

        vecList = CDUNConnection.GetDUNList()
        If szDUN Is Nothing Then
            szDUN = m_szDUN
        End If

        If Not szDUN Is Nothing AndAlso Not vecList Is Nothing Then
            For Each szConnection As String In vecList
                If String.Compare(szConnection, szDUN, True) = 0 Then
                    bRet = True
                    Exit For
                End If
            Next
        End If

        Return bRet
    End Function

    Private Sub m_objConnect_AttServerStatusChanged(ByVal sender As Object, _
                                                    ByVal e As ATTStatusChanges) _
                                                    Handles m_objConnect.AttServerStatusChanged
        ' Keeps the cached flag in step with the ATT dialer's reported state.
        m_bConnected = e.Connected
    End Sub

    Private Sub m_objDUN_ConnectionMade() Handles m_objDUN.ConnectionMade
        m_bConnected = True
    End Sub

    Private Sub m_objDUN_ConnectionClosed() Handles m_objDUN.ConnectionClosed
        m_bConnected = False
    End Sub

End Class
