Imports System.ComponentModel

''' <summary>
''' Error codes with readable text in their Description attribute. Each value is the code
''' itself, so editing a number changes which code maps to which member. Editing a Description
''' changes only the text shown.
''' </summary>
Friend Enum NetAPI5Error
	''' <summary>
	''' Zero is also the default of any unset variable of this type, so an unassigned error
	''' reads as OK.
	''' </summary>
	<Description("OK")> API5ErrorOK = 0
	''' <summary>
	''' Underscores are only digit separators, so 1_01 is 101 and 2_33 is 233. The first digit
	''' groups the codes: 1xx for startup and setup, 2xx for login and account, and 6xx to 7xx
	''' for port, device, phonebook and PPP.
	''' </summary>
	<Description("API Not Initialized")> API5ErrorApiNotInitialized = 1_01
	''' <summary>
	''' The 1xx block runs from 101 to 107 with no gap, so a range test from 101 to 107 covers every
	''' code in it, and a member added at 108 falls inside a range test only if the test's upper
	''' bound is raised.
	''' </summary>
	<Description("DUN Not Installed")> API5ErrorDunNotInstalled = 1_02
	<Description("TCPIP Not Installed")> API5ErrorTcpIpNotInstalled = 1_03
	''' <summary>
	''' API Already Running is 104, a different value from API Not Initialized (101), so a check
	''' against 101 alone does not match 104.
	''' </summary>
	<Description("API Already Running")> API5ErrorApiAlreadyRunning = 1_04
	<Description("Failed Database Initialization")> API5ErrorFailedDBInit = 1_05
	''' <summary>
	''' Integer division by 100 gives the group digit. For example, 106 \ 100 = 1, 233 \ 100 = 2 and
	''' 750 \ 100 = 7. Internal Error (999) gives 9, which no block uses.
	''' </summary>
	<Description("Profile Create")> API5ErrorProfileCreate = 1_06
	''' <summary>
	''' ToString on a member returns its name, here API5ErrorConnectCreate, not "Connect Create".
	''' The Description text can only be read through the attribute on the enum field, by
	''' reflection.
	''' </summary>
	<Description("Connect Create")> API5ErrorConnectCreate = 1_07
	''' <summary>
	''' The 2xx block covers credentials, account rights and access type, running from 201 to
	''' 233 with no gaps.
	''' </summary>
	<Description("Invalid Password")> API5ErrorInvalidPassword = 2_01
	''' <summary>
	''' Invalid New Password (202), Expired Password (203) and ChangingPassword (709) all have
	''' password texts but different values, so match on the value rather than on the words of the
	''' Description.
	''' </summary>
	<Description("Invalid New Password")> API5ErrorInvalidNewPassword = 2_02
	<Description("Expired Password")> API5ErrorExpiredPassword = 2_03
	''' <summary>
	''' Next Card Code (204) and New PIN (205) sit between the password codes and Invalid User ID
	''' (206), so a range test from 201 to 206 includes them.
	''' </summary>
	<Description("Next Card Code")> API5ErrorNextCardCode = 2_04
	<Description("New PIN")> API5ErrorNewPin = 2_05
	<Description("Invalid User ID")> API5ErrorInvalidUserId = 2_06
	<Description("Cannot Authenticate")> API5ErrorCannotAuthenticate = 2_07
	''' <summary>
	''' COMM Port Error (208) and COMM Port Warning (209) sit in the login block, far from the 6xx
	''' port codes such as InvalidPortHandle (601), so a test on the 6xx range alone does not catch
	''' them.
	''' </summary>
	<Description("COMM Port Error")> API5ErrorCommPortError = 2_08
	<Description("COMM Port Warning")> API5ErrorCommPortWarning = 2_09
	<Description("Fatal Login Error")> API5ErrorFatalLoginError = 2_10
	''' <summary>
	''' Codes 211 to 219 pair access and surcharge texts by line type. For example, ISDN access is
	''' 212 and ISDN surcharge is 214, so the two are not adjacent.
	''' </summary>
	<Description("Incorrect Service")> API5ErrorIncorrectService = 2_11
	<Description("No ISDN Access")> API5ErrorNoISDNAccess = 2_12
	<Description("No Auto Backup")> API5ErrorNoAutoBackup = 2_13
	<Description("No ISDN Surcharge")> API5ErrorNoISDNSurcharge = 2_14
	''' <summary>
	''' The Description "No Wireless Access" does not match the member name NoWireless word for
	''' word, so searching by text and searching by name use different strings.
	''' </summary>
	<Description("No Wireless Access")> API5ErrorNoWireless = 2_15
	<Description("No Analog Access")> API5ErrorNoAnalogAccess = 2_16
	<Description("No ISDN Auto Backup")> API5ErrorNoISDNAutoBackup = 2_17
	<Description("No Analog Surcharge")> API5ErrorNoAnalogSurcharge = 2_18
	<Description("No Wireless Surcharge")> API5ErrorNoWirelessSurcharge = 2_19
	''' <summary>
	''' The member is NoAccessAccount, but its text reads "No Account Access". NoAccessAccountUser
	''' (232) is a separate code whose name shares the same prefix.
	''' </summary>
	<Description("No Account Access")> API5ErrorNoAccessAccount = 2_20
	<Description("No Access User ID")> API5ErrorNoAccessUserid = 2_21
	<Description("Password Revoked")> API5ErrorPasswordRevoked = 2_22
	<Description("Excessive Logins")> API5ErrorExcessiveLogins = 2_23
	<Description("Not Auth LAN Dial")> API5ErrorNotAuthLandial = 2_24
	<Description("No Primary Tunnels")> API5ErrorNoPrimaryTunnels = 2_25
	<Description("Account Not Allowed")> API5ErrorAccountNotAllowed = 2_26
	<Description("No Default Network")> API5ErrorNoDefaultNetwork = 2_27
	<Description("User Service Mismatch")> API5ErrorUserServiceMismatch = 2_28
	''' <summary>
	''' Cannot Contact SIG (229) and No SIG For User (230) are adjacent values inside the 2xx block.
	''' </summary>
	<Description("Cannot Contact SIG")> API5ErrorCannotContactSIG = 2_29
	<Description("No SIG For User")> API5ErrorNoSIGforUser = 2_30
	<Description("Service Unavailable")> API5ErrorServiceUnavailable = 2_31
	<Description("No Access Account User")> API5ErrorNoAccessAccountUser = 2_32
	''' <summary>
	''' At 233 the login block ends, and the next defined value is 601, so every number from 234 to
	''' 600 is unassigned.
	''' </summary>
	<Description("User ID Not Authorizated")> API5ErrorUseridNotAuth = 2_33
	''' <summary>
	''' From here on, members drop the API5Error prefix. The values run from 601 to 750, but no
	''' member has 644. Casting 644 gives a value with no name, so ToString returns "644" and
	''' there is no Description to read.
	''' </summary>
	<Description("Invalid Port Handle")> InvalidPortHandle = 6_01
	''' <summary>
	''' Port codes are spread out rather than grouped: 602, 606, 615, 618, 619, 633 and 665 are all
	''' separate values, so no single range test selects just the port codes.
	''' </summary>
	<Description("Port Already Open")> PortAlreadyOpen = 6_02
	''' <summary>
	''' Without a Flags attribute these are plain codes, not bits. For example, 601 Or 602 gives
	''' 603, which reads back as BufferTooSmall, so combining two codes produces an unrelated
	''' member.
	''' </summary>
	<Description("Buffer Too Small")> BufferTooSmall = 6_03
	<Description("Wrong Info Specified")> WrongInfoSpecified = 6_04
	<Description("Cannot Set Port Info")> CannotSetPortInfo = 6_05
	<Description("Port Not Connected")> PortNotConnected = 6_06
	<Description("Event Invalid")> EventInvalid = 6_07
	<Description("Device Does Not Exist")> DeviceDoesNotExist = 6_08
	<Description("Device Type Does Not Exist")> DeviceTypeDoesNotExist = 6_09
	''' <summary>
	''' BufferInvalid (610), BufferTooSmall (603) and OutOfBuffers (614) are three distinct buffer
	''' codes.
	''' </summary>
	<Description("Buffer Invalid")> BufferInvalid = 6_10
	<Description("Route Not Available")> RouteNotAvailable = 6_11
	<Description("Route Not Allocated")> RouteNotAllocated = 6_12
	<Description("Invalid Compression Specified")> InvalidCompressionSpecified = 6_13
	<Description("Out Of Buffers")> OutOfBuffers = 6_14
	<Description("Port Not Found")> PortNotFound = 6_15
	<Description("Async Request Pending")> AsyncRequestPending = 6_16
	<Description("Already Disconnecting")> AlreadyDisconnecting = 6_17
	<Description("Port Not Open")> PortNotOpen = 6_18
	<Description("Port Disconnected")> PortDisconnected = 6_19
	<Description("No Endpoints")> NoEndpoints = 6_20
	''' <summary>
	''' The phonebook codes run from 621 to 625 with no gap, so a test from 621 to 625 covers all of
	''' them.
	''' </summary>
	<Description("Cannot Open Phonebook")> CannotOpenPhonebook = 6_21
	<Description("Cannot Load Phonebook")> CannotLoadPhonebook = 6_22
	<Description("Cannot Find Phonebook Entry")> CannotFindPhonebookEntry = 6_23
	<Description("Cannot Write Phonebook")> CannotWritePhonebook = 6_24
	<Description("Corrupt Phonebook")> CorruptPhonebook = 6_25
	<Description("Cannot Load String")> CannotLoadString = 6_26
	<Description("Key Not Found")> KeyNotFound = 6_27
	''' <summary>
	''' Disconnection (628), RemoteDisconnection (629) and UserDisconnection (631) have
	''' HardwareFailure (630) between them, so a range test from 628 to 631 also matches 630.
	''' </summary>
	<Description("Disconnection")> Disconnection = 6_28
	<Description("Remote Disconnection")> RemoteDisconnection = 6_29
	<Description("Hardware Failure")> HardwareFailure = 6_30
	<Description("User Disconnection")> UserDisconnection = 6_31
	<Description("Invalid Size")> InvalidSize = 6_32
	<Description("Port Not Available")> PortNotAvailable = 6_33
	<Description("Cannot Project Client")> CannotProjectClient = 6_34
	''' <summary>
	''' Unknown is the specific code 635. Casting a number that has no member does not turn into
	''' Unknown.
	''' </summary>
	<Description("Unknown")> Unknown = 6_35
	<Description("Wrong Device Attached")> WrongDeviceAttached = 6_36
	<Description("Bad String")> BadString = 6_37
	<Description("Request Timeout")> RequestTimeout = 6_38
	<Description("Cannot Get LANA")> CannotGetLANA = 6_39
	<Description("NetBIOS Error")> NetBIOSError = 6_40
	''' <summary>
	''' Codes 641 to 643 are the last before the missing 644. Enum.IsDefined returns True for 643
	''' and 645 but False for 644.
	''' </summary>
	<Description("Server Out Of Resources")> ServerOutOfResources = 6_41
	<Description("Name Exists On Net")> NameExistsOnNet = 6_42
	<Description("Server General Net Failure")> ServerGeneralNetFailure = 6_43
	<Description("Auth Internal")> AuthInternal = 6_45
	<Description("Restricted Logon Hours")> RestrictedLogonHours = 6_46
	''' <summary>
	''' AccountDisabled (647), AccountNotAllowed (226) and AccountExpired (708) are three separate
	''' account codes in different blocks.
	''' </summary>
	<Description("Account Disabled")> AccountDisabled = 6_47
	''' <summary>
	''' This is 648, separate from ExpiredPassword (203), even though the text is nearly the
	''' same. Tell the two apart by value.
	''' </summary>
	<Description("Password Expired")> PasswordExpired = 6_48
	<Description("Not Dial In Permission")> NotDialInPermission = 6_49
	<Description("Server Not Responding")> ServerNotResponding = 6_50
	<Description("From Device")> FromDevice = 6_51
	<Description("Unrecognized Response")> UnrecognizedResponse = 6_52
	''' <summary>
	''' The macro codes run from 653 to 656 without a gap. NotBinaryMacro (693) is outside that run.
	''' </summary>
	<Description("Macro Not Found")> MacroNotFound = 6_53
	<Description("Macro Not Defined")> MacroNotDefined = 6_54
	<Description("Message Macro Not Found")> MessageMacroNotFound = 6_55
	<Description("DefaultOFF Macro Not Found")> DefaultOFFMacroNotFound = 6_56
	<Description("File Count Not Be Opened")> FileCountNotBeOpened = 6_57
	<Description("Device Name Too Long")> DeviceNameTooLong = 6_58
	<Description("Device Name Not Found")> DeviceNameNotFound = 6_59
	<Description("No Responses")> NoResponses = 6_60
	<Description("No Command Found")> NoCommandFound = 6_61
	<Description("Wrong Key Specified")> WrongKeySpecified = 6_62
	''' <summary>
	''' UnknownDeviceType (663) is not Unknown (635). The third member whose name starts with
	''' Unknown is UnknownResponseKey (698), and all three are separate values.
	''' </summary>
	<Description("Unknown Device Type")> UnknownDeviceType = 6_63
	<Description("Allocating Memory")> AllocatingMemory = 6_64
	<Description("Port Not Configured")> PortNotConfigured = 6_65
	<Description("Device Not Ready")> DeviceNotReady = 6_66
	''' <summary>
	''' The reading codes are 667 and 670 to 675, plus ReadingDefaultOFF (689). Because NoConnection
	''' (668) and BadUsageInINIFile (669) fall between them, the reading codes do not form one
	''' range.
	''' </summary>
	<Description("Reading INI File")> ReadingINIFile = 6_67
	<Description("No Connection")> NoConnection = 6_68
	<Description("Bad Usage In INI File")> BadUsageInINIFile = 6_69
	<Description("Reading Section Name")> ReadingSectionName = 6_70
	<Description("Reading Device Type")> ReadingDeviceType = 6_71
	<Description("Reading Device Name")> ReadingDeviceName = 6_72
	<Description("Reading Usage")> ReadingUsage = 6_73
	<Description("Reading Max Connection BPS")> ReadingMaxConnectionBPS = 6_74
	<Description("Reading Max Carrier BPS")> ReadingMaxCarrierBPS = 6_75
	''' <summary>
	''' LineBusy (676) through NoDialtone (680) form a contiguous block of five codes.
	''' </summary>
	<Description("Line Busy")> LineBusy = 6_76
	<Description("Voice Answer")> VoiceAnswer = 6_77
	<Description("No Answer")> NoAnswer = 6_78
	<Description("No Carrier")> NoCarrier = 6_79
	<Description("No Dialtone")> NoDialtone = 6_80
	<Description("In Command")> InCommand = 6_81
	''' <summary>
	''' The writing codes run from 682 to 688, with WritingInitBPS separate at 706.
	''' ReadingDefaultOFF (689) directly follows WritingDefaultOFF (688).
	''' </summary>
	<Description("Writing Section Name")> WritingSectionName = 6_82
	<Description("Writing Device Type")> WritingDeviceType = 6_83
	<Description("Writing Device Name")> WritingDeviceName = 6_84
	<Description("Writing Max Connection BPS")> WritingMaxConnectionBPS = 6_85
	<Description("Writing Max Carrier BPS")> WritingMaxCarrierBPS = 6_86
	<Description("Writing Usage")> WritingUsage = 6_87
	<Description("Writing DefaultOFF")> WritingDefaultOFF = 6_88
	<Description("Reading DefaultOFF")> ReadingDefaultOFF = 6_89
	''' <summary>
	''' EmptyINIFile (690) is the last INI-related code before AuthenticationFailure (691). The span
	''' from 667 to 690 also holds codes that are not about INI files, such as LineBusy.
	''' </summary>
	<Description("Empty INI File")> EmptyINIFile = 6_90
	''' <summary>
	''' This is 691, separate from CannotAuthenticate (207) in the 2xx login block.
	''' </summary>
	<Description("Authentication Failure")> AuthenticationFailure = 6_91
	<Description("Port Or Device")> PortOrDevice = 6_92
	<Description("Not Binary Macro")> NotBinaryMacro = 6_93
	<Description("DCB Not Found")> DCBNotFound = 6_94
	''' <summary>
	''' StateMachinesNotStarted (695) and StateMachinesAlreadyStarted (696) are adjacent values with
	''' opposite texts.
	''' </summary>
	<Description("State Machines Not Started")> StateMachinesNotStarted = 6_95
	<Description("State Machines Already Started")> StateMachinesAlreadyStarted = 6_96
	<Description("Partial Response Looping")> PartialResponseLooping = 6_97
	<Description("Unknown Response Key")> UnknownResponseKey = 6_98
	<Description("Receive Buffer Full")> ReceiveBufferFull = 6_99
	''' <summary>
	''' 7_00 is 700 and follows 699 directly, so the 6xx and 7xx codes form one range.
	''' </summary>
	<Description("Command Too Long")> CommandTooLong = 7_00
	<Description("Unsupported BPS")> UnsupportedBPS = 7_01
	<Description("Unexpected Response")> UnexpectedResponse = 7_02
	<Description("Interactive Mode")> InteractiveMode = 7_03
	<Description("Bad Callback Number")> BadCallbackNumber = 7_04
	<Description("Invalid Auth State")> InvalidAuthState = 7_05
	<Description("Writing Init BPS")> WritingInitBPS = 7_06
	''' <summary>
	''' X25Diagnostic (707) sits between WritingInitBPS (706) and AccountExpired (708), apart from
	''' the PPP and IP codes that follow.
	''' </summary>
	<Description("X25 Diagnostic")> X25Diagnostic = 7_07
	<Description("Account Expired")> AccountExpired = 7_08
	<Description("Changing Password")> ChangingPassword = 7_09
	<Description("Overrun")> Overrun = 7_10
	<Description("RASMAN Cannot Initialize")> RASMANCannotInitialize = 7_11
	<Description("Biplex Port Not Available")> BiplexPortNotAvailable = 7_12
	<Description("No Active ISDN Lines")> NoActiveISDNLines = 7_13
	<Description("No ISDN Channels Available")> NoISDNChannelsAvailable = 7_14
	<Description("Too Many Line Errors")> TooManyLineErrors = 7_15
	<Description("IP Configuration")> IPConfiguration = 7_16
	<Description("No IP Addresses")> NoIPAddresses = 7_17
	''' <summary>
	''' The PPP codes are 718 to 722 and 732 to 738. A range test from 718 to 738 would also match
	''' PhoneNumberTooLong (723) and the IPXCP codes.
	''' </summary>
	<Description("PPP Timeout")> PPPTimeout = 7_18
	<Description("PPP Remote Terminated")> PPPRemoteTerminated = 7_19
	<Description("PPP No Protocols Configured")> PPPNoProtocolsConfigured = 7_20
	<Description("PPP No Response")> PPPNoResponse = 7_21
	<Description("PPP Invalid Packet")> PPPInvalidPacket = 7_22
	<Description("Phone Number Too Long")> PhoneNumberTooLong = 7_23
	''' <summary>
	''' The IPXCP codes are 724 to 726, plus IPXCPNetNumberConflict at 744.
	''' </summary>
	<Description("IPXCP No Dialout Configured")> IPXCPNoDialoutConfigured = 7_24
	<Description("IPXCP No Dialin Configured")> IPXCPNoDialinConfigured = 7_25
	<Description("IPXCP Dialout Already Active")> IPXCPDialoutAlreadyActive = 7_26
	<Description("Accessing TCPCFGDLL")> AccessingTCPCFGDLL = 7_27
	<Description("No IP RAS Adapter")> NoIPRASAdapter = 7_28
	<Description("SLIP Requires IP")> SLIPRequiresIP = 7_29
	<Description("Projection Not Complete")> ProjectionNotComplete = 7_30
	<Description("Protocol Not Configured")> ProtocolNotConfigured = 7_31
	<Description("PPP Not Converging")> PPPNotConverging = 7_32
	<Description("PPP CP Rejected")> PPPCPRejected = 7_33
	<Description("PPP LCP Terminated")> PPPLCPTerminated = 7_34
	<Description("PPP Required Address Rejected")> PPPRequiredAddressRejected = 7_35
	<Description("PPP NCP Terminated")> PPPNCPTerminated = 7_36
	<Description("PPP Loopback Detected")> PPPLoopbackDetected = 7_37
	<Description("PPP No Address Assigned")> PPPNoAddressAssigned = 7_38
	<Description("Cannot Use Logon Credentials")> CannotUseLogonCredentials = 7_39
	<Description("TAPI Configuration")> TAPIConfiguration = 7_40
	''' <summary>
	''' The encryption codes run from 741 to 743 with no gap.
	''' </summary>
	<Description("No Local Encryption")> NoLocalEncryption = 7_41
	<Description("No Remote Encryption")> NoRemoteEncryption = 7_42
	<Description("Remote Requires Encryption")> RemoteRequiresEncryption = 7_43
	<Description("IPXCP Net Number Conflict")> IPXCPNetNumberConflict = 7_44
	''' <summary>
	''' The SMM codes are 745, 746 and 748, with NoMACForPort (747) between them, so a test from 745
	''' to 748 also matches 747.
	''' </summary>
	<Description("Invalid SMM")> InvalidSMM = 7_45
	<Description("SMM Uninitialized")> SMMUninitialized = 7_46
	<Description("No MAC For Port")> NoMACForPort = 7_47
	<Description("SMM Timeout")> SMMTimeout = 7_48
	<Description("Bad Phone Number")> BadPhoneNumber = 7_49
	''' <summary>
	''' WrongModule (750) is the highest value in the 6xx to 7xx range. Internal Error (999) is the
	''' only member above it.
	''' </summary>
	<Description("Wrong Module")> WrongModule = 7_50
	''' <summary>
	''' 999 lies outside the grouped ranges. It is written without a separator because it has no
	''' group digit.
	''' </summary>
	<Description("Internal Error")> API5ErrorInternalError = 999
End Enum
