#Region " Imports "

Imports GARMEREX.Infrastructure.Utilities.MicroSoftInternet
Imports GARMEREX.Infrastructure.Utilities
Imports Microsoft.Win32

#End Region

''' <summary>
''' Maintains the AT&Tconnect software.  The dialer responds to the designated phone number by connecting via modem to the phone system, and then the AT&T system.
''' After connecting to the AT&T system, the client has successfully connected to the internet via the modem.  The modem uses the Dial Up Networking.  
''' The connection is established from a DUN called "AT&T Net Client". 
''' This is what needs to be dialed to initiate the connection.  
''' </summary>
''' <remarks>
''' Class functions settings in the Registry section: "Software\VB and VBA Program Settings\GARMEREXComm\Settings"
''' 1.  ATTAreaCode
''' 2.  ATTExchange
''' 3.  ATTNumberFormat
''' 4.  ATTPrefix
''' 5.  ATTDialAreaCode
''' 6.  ATTModem
''' 7.  ATTNumber
''' </remarks>
Public Class CATTConnect
    Implements idisposable

    '***** Constants for the AT&T connect
    '***** The object which interacts with AT&T connect
    Private WithEvents m_objATT As CATT
    '***** The kind of dial up connection in the windows system
    Private Const mc_szDUNATT As String = "AT&T Net Client"
    '***** Registry values for access to the dialer
    Private Const mc_szRegistryAttAreaCode As String = "AttAreaCode"
    Private Const mc_szRegistryAttExchange As String = "AttExchange"
    Private Const mc_szRegistryAttNumberFormat As String = "AttNumberFormat"
    Private Const mc_szRegistryAttPrefix As String = "AttPrefix"
    Private Const mc_szRegistryAttDialAreaCode As String = "AttDialAreaCode"
    Private Const mc_szRegistryAttModem As String = "AttModem"
    Private Const mc_szRegistryAttNumber As String = "AttNumber"
    Private Const mc_szRegistryAttRegion As String = "AttRegion"
    Private Const mc_szRegistryAttUseTollFree As String = "UseTollFree"

    '***** Variables for using the registry to save dialer settings.
    Private Const mc_szRegistrySection As String = "Software\VB and VBA Program Settings\GARMEREXComm\Settings"
    '***** The location in the registry where AT&T Connect will store data
    Private m_objRegKey As RegistryKey

    '***** Events
    '***** While the dialer is waiting to connect, this event is fired
    '***** Set Cancel to true if dialer should halt the connection
    '***** Set to false to continue
    Public Delegate Sub AttServerWaitConnectEventHandler(ByVal sender As Object, ByRef Cancel As Boolean)
    ''' <summary>
    ''' This is raised on every pass of the wait loop in Dial. A handler sets Cancel to True to
    ''' stop waiting, because the flag is passed ByRef.
    ''' </summary>
    Public Event AttServerWaitConnect As AttServerWaitConnectEventHandler
    Public Delegate Sub AttServerStatusChangedEventHandler(ByVal sender As Object, ByVal e As ATTStatusChanges)
    ''' <summary>
    ''' This forwards each status from the dialer and also the synthetic "Cancelled" status
    ''' built in Dial.
    ''' </summary>
    Public Event AttServerStatusChanged As AttServerStatusChangedEventHandler

    '*****
    '***** Properties
    '*****
    Private Property [RegistryValue]( _
                ByVal szKey As String) As String
        Get
            Dim objTest As Object

            ' GetValue returns Nothing when the value has never been written, and the public
            ' getters turn that into their own defaults, so a fresh profile reads without
            ' errors.
            objTest = m_objRegKey.GetValue(szKey)
            If objTest Is Nothing Then
                Return Nothing
            End If
            Return objTest.ToString
        End Get
        Set(ByVal value As String)
            ' Every setting is stored as a string value. SetValue rejects a Nothing value, so
            ' each setter needs real text.
            m_objRegKey.SetValue(szKey, value)
        End Set
    End Property

    '***** The part of the phone number which references the location of the user.
    Public Property AreaCode() As String
        Get
            Return RegistryValue(mc_szRegistryAttAreaCode)
        End Get
        Set(ByVal Value As String)
            RegistryValue(mc_szRegistryAttAreaCode) = Value
        End Set
    End Property
    '***** The exchange location of the direct type phone number for connecting to AT&T
    Public Property Exchange() As String
        Get
            Return RegistryValue(mc_szRegistryAttExchange)
        End Get
        Set(ByVal Value As String)
            RegistryValue(mc_szRegistryAttExchange) = Value
        End Set
    End Property
    '***** The are code prefix used only when dialing a phone number.  In the US, people often dial 1 then the area code and phone number the area you're dialing in is not in your same area code.
    Public Property DialAreaCode() As String
        Get
            Return RegistryValue(mc_szRegistryAttDialAreaCode)
        End Get
        Set(ByVal Value As String)
            RegistryValue(mc_szRegistryAttDialAreaCode) = Value
        End Set
    End Property
    '***** The dial prefix, used for dialing through AT&T
    Public Property Prefix() As String
        Get
            Return RegistryValue(mc_szRegistryAttPrefix)
        End Get
        Set(ByVal Value As String)
            RegistryValue(mc_szRegistryAttPrefix) = Value
        End Set
    End Property
    '***** The region of the phone to connect to
    Public Property Region() As String
        Get
            Return RegistryValue(mc_szRegistryAttRegion)
        End Get
        Set(ByVal Value As String)
            RegistryValue(mc_szRegistryAttRegion) = Value
        End Set
    End Property
    '***** The actual phone number to dial
    Public Property Number() As String
        Get
            Return RegistryValue(mc_szRegistryAttNumber)
        End Get
        Set(ByVal Value As String)
            RegistryValue(mc_szRegistryAttNumber) = Value
        End Set
    End Property
    '***** The modem to use in the AT&T dialer
    Public Property Modem() As String
        Get
            Return RegistryValue(mc_szRegistryAttModem)
        End Get
        Set(ByVal Value As String)
            RegistryValue(mc_szRegistryAttModem) = Value
        End Set
    End Property
    '***** The kind of phone number used to access AT&T
    Public Property NumberFormat() As GARMEREXAttNumberFormat
        Get
            Dim szTest As String

            szTest = RegistryValue(mc_szRegistryAttNumberFormat)
            If szTest Is Nothing Then
                Return GARMEREXAttNumberFormat.Format11
            End If
            ' The format is stored by its enum name. Text that names no member makes Parse
            ' throw instead of falling back to Format11.
            Return [Enum].Parse(GetType(GARMEREXAttNumberFormat), szTest)
        End Get
        Set(ByVal Value As GARMEREXAttNumberFormat)
            ' This writes the member name, such as "Format8", so Parse in the getter can read
            ' it back.
            RegistryValue(mc_szRegistryAttNumberFormat) = Value.ToString
        End Set
    End Property
    '***** Whether to use a toll free number or not
    Public Property UseTollFree() As Boolean
        Get
            Dim szTest As String

            szTest = RegistryValue(mc_szRegistryAttUseTollFree)
            If szTest Is Nothing Then
                Return False
            End If
            ' The setter stores "1" or "0". Any other non-numeric text makes Convert.ToInt32
            ' throw.
            Return Convert.ToInt32(szTest) <> 0
        End Get
        Set(ByVal Value As Boolean)
            Dim iValue As Integer

            If Value Then
                iValue = 1
            Else
                iValue = 0
            End If
            RegistryValue(mc_szRegistryAttUseTollFree) = iValue.ToString
        End Set
    End Property

    '*****
    '***** Object Support
    '*****
    '***** Cleanup before destroying the object
    Public Sub Dispose() Implements IDisposable.Dispose
        'Close the att connect connection
        If [m_objATT] IsNot Nothing Then
            'If connected to AT&T, then hang up the modem
            HangUp()
            'Close the AT&T connect dialer
            m_objATT.StopServer()
        End If
        '***** Destroy ATT object
        [m_objATT] = Nothing
        '***** Release the registry key opened in the constructor
        If m_objRegKey IsNot Nothing Then
            m_objRegKey.Close()
        End If
    End Sub
    '***** Initialize the object
    Public Sub New()
        '***** Create the object which will communicate with AT&T connect
        [m_objATT] = New CATT
        '***** Setup registry access to save settings for connection
        m_objRegKey = Registry.CurrentUser.OpenSubKey(mc_szRegistrySection, True)
        ' OpenSubKey returns Nothing when the section does not exist yet. CreateSubKey then
        ' creates it already open for writing, which the setters need.
        If m_objRegKey Is Nothing Then
            m_objRegKey = Registry.CurrentUser.CreateSubKey(mc_szRegistrySection)
        End If
    End Sub

    '*****
    '***** Connection Functions
    '*****

    '***** Dial an AT&T Connect Number
    '***** Returns if we were able to connect to AT&Tconnect
    '***** This function is able to be called programmatically or on the interface.
    '***** PhoneNumber is the number to dial.  If null, then the number saved in the registry will be dialed.
    '***** Numberformat is the format of the number to dial.
    '***** ModemToUse is the modem to use.  If null, then the modem saved in the registry is used.
    Public Function Dial( _
                Optional ByVal NumberPrefix As String = Nothing, _
                Optional ByVal PhoneNumber As String = Nothing, _
                Optional ByVal NumberFormat As GARMEREXAttNumberFormat = GARMEREXAttNumberFormat.FormatNotSet, _
                Optional ByVal ModemToUse As String = Nothing) As Boolean
        Dim szNumber As String
        Dim bCancel As Boolean
        Dim objStatus As ATTStatusChanges

        '***** Hang up if already connected.
        HangUp()
        '***** By default, the class variables are used.
        If ModemToUse Is Nothing Then
            ModemToUse = [Modem]
        End If
        If PhoneNumber Is Nothing Then
            PhoneNumber = [Number]
        End If
        If NumberPrefix Is Nothing Then
            NumberPrefix = [Prefix]
        End If
        'If NumberFormat is set to anything besides FormatNotSet, then the user set number format overrides the class variable.
        If NumberFormat = GARMEREXAttNumberFormat.FormatNotSet Then
            NumberFormat = Me.NumberFormat
        End If
        ' This is reached only when neither the argument nor the registry holds a number.
        ' Nothing converts to False for this Boolean function.
        If PhoneNumber Is Nothing AndAlso SetupPhoneNumbers() = False Then
            Return Nothing
        End If
        '***** Use the number the user just selected
        If PhoneNumber Is Nothing Then
            PhoneNumber = [Number]
        End If

        '***** Create the number to dial
        Select Case NumberFormat
            Case GARMEREXAttNumberFormat.Format11
                '***** Ex:  524031,55123891234
                szNumber = String.Format("{0}1,{1}", NumberPrefix, PhoneNumber)

            Case GARMEREXAttNumberFormat.Format10
                '***** Ex: 524010234987234
                szNumber = String.Format("{0}{1}", NumberPrefix, PhoneNumber)

            Case GARMEREXAttNumberFormat.Format8
                '***** Ex: 52401,91234
                szNumber = String.Format("{0}1,{1}", NumberPrefix, PhoneNumber.Substring(4))

            Case GARMEREXAttNumberFormat.Format7
                '***** Ex: 5241234234
                szNumber = String.Format("{0}{1}", NumberPrefix, PhoneNumber.Substring(4))

        End Select

        '***** Start the connection
        m_objATT.StartConnection(ModemToUse, szNumber)
        ' This starts False so only a handler setting it ends the wait as a cancel.
        bCancel = False
        '***** Loop until we get a message saying that we've successfully
        'connected to AT&Tconnect or we tried to connect but were unsuccessful
        'Do the loop till:
        'We're connected and downloaded
        Do Until [m_objATT].Status.ReadyToTransmit OrElse [m_objATT].Status.Disconnected

            ' This lets queued window messages run, so the cancel control and status display
            ' stay responsive while the loop polls.
            Application.DoEvents()
            '***** Send the AttServerWaitConnect event asking to cancel
            RaiseEvent AttServerWaitConnect(Me, bCancel)
            '***** If the user cancelled the connection
            If bCancel Then
                '***** Reset the status
                objStatus = [m_objATT].Status
                objStatus.Reset()
                '***** Let them know why things stopped
                objStatus.Message = "Cancelled"
                '***** Forward the status to the client
                RaiseEvent AttServerStatusChanged(Me, objStatus)
                ' Leaving the loop keeps bCancel True, so the disconnect below runs.
                Exit Do
            End If

        Loop

        '***** If cancel is true, the the user cancelled the connection attempt
        '***** Otherwise, the user has connected to AT&Tconnect and returns true.
        If bCancel Then
            ' This drops the half-made connection so the modem is not left dialing after a
            ' cancel.
            [m_objATT].Disconnect()
            Return False
        End If
        ' This is True only when the loop ended on ReadyToTransmit rather than Disconnected.
        Return [m_objATT].Status.Disconnected = False

    End Function

    '***** Hangs up a modem dial-up networking phone connection if the connection is current. If not, then no harm done.
    Public Sub HangUp()

        Dim objCon As CDUNConnection

        ' m_objATT is Nothing after Dispose, so the dialer call is skipped then.
        If [m_objATT] IsNot Nothing Then
            '***** Use the function provided by att to hang up the modem connection
            [m_objATT].Disconnect()
        End If

        '***** Disconnect the DUN connection.  
        objCon = New CDUNConnection()
        ' The DUN entry is closed by its name on every call, even without a dialer object.
        objCon.DisconnectByName(mc_szDUNATT)
        objCon = Nothing

    End Sub
    '***** Shows the dial form.
    'bDialAutomatically lets you set if the AT&T dialer dials automatically when
    'shown or waits for the user to proceed.
    Public Function DialInterface(Optional ByVal bDialAutomatically As Boolean = False) As Boolean

        Dim frmTest As frmDial
        Dim bResult As Boolean

        frmTest = New frmDial(Me, False, bDialAutomatically)
        ' Only an OK result from the dial form counts as success.
        bResult = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmTest, True, Nothing) = DialogResult.OK
        '***** Wait for the form to close
        Application.DoEvents()
        Return bResult

    End Function

    '***** Same as the DialInterface function above but shows the dial form with its settings
    Public Function DialSettings() As Boolean
        Dim frmTest As frmDial
        Dim bResult As Boolean

        frmTest = New frmDial(Me, True, False)
        bResult = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmTest, True, Nothing) = DialogResult.OK
        '***** Wait for the form to close
        Application.DoEvents()
        Return bResult
    End Function
    '***** Sets the phone numbers to use when dialing up to AT&Tconnect
    Public Function SetupPhoneNumbers() As Boolean

        Dim frmPh As frmSelectNumber
        Dim bStatus As Boolean

        frmPh = New frmSelectNumber(Me, [Number], UseTollFree)
        ' Settings are written to the registry only when the user confirms with OK. A cancel
        ' leaves the stored values unchanged.
        bStatus = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmPh, False, Nothing) = DialogResult.OK
        If bStatus Then
            Region = frmPh.ATTRegion()
            UseTollFree = frmPh.UseTollFree()
            Number = frmPh.ATTNumber()
        End If
        '***** Wait for the form to close
        Application.DoEvents()
        ' The selection form is closed and disposed here after its values have been read.
        frmPh.Close()
        frmPh.Dispose()
        Return bStatus

    End Function

    '***** Gets a list of modems
    Public Function ModemList() As String()
        Return m_objATT.GetCurrentModemData()
    End Function
    '***** Gets a list of phone numbers
    Public Function PhoneList() As GHINATTPhoneNumber()
        Return m_objATT.GetPhoneData()
    End Function

    '*****
    '***** Event support
    '*****
    Private Sub m_objATT_StatusChanged(ByVal sender As Object, _
                ByVal e As ATTStatusChanges) Handles m_objATT.StatusChanged

        '***** If the AttServerStatusChanged event is set, then fire it
        '***** Forward the Status changed event to the user.
        RaiseEvent AttServerStatusChanged(Me, e)
    End Sub
End Class
