''' <summary>
''' Asks Windows to shut down, reboot, power off or log off. On NT-family systems, RebootWindows
''' first opens the current process token and enables the shutdown privilege on it through
''' OpenProcessToken, LookupPrivilegeValue and AdjustTokenPrivileges. It then passes the RebootStyle
''' bits straight to ExitWindowsEx. The private structure and constants copy the Win32 values these
''' calls expect, and any failure is reported as an exception, not as a return value.
''' </summary>
Public Class Reboot
  ''' <summary>
  ''' Matches a TOKEN_PRIVILEGES holding exactly one privilege: a 4-byte count, an 8-byte LUID and
  ''' 4-byte attributes. Pack:=1 keeps the Long directly after Count, so the layout the native call
  ''' reads has no padding.
  ''' </summary>
  <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
  Private Structure TokPriv1Luid
    Public Count As Integer
    Public Luid As Long
    Public Attr As Integer
  End Structure

  Private Const SE_PRIVILEGE_ENABLED As Int32 = &H2
  Private Const TOKEN_QUERY As Int32 = &H8
  Private Const TOKEN_ADJUST_PRIVILEGES As Int32 = &H20
  Private Const SE_SHUTDOWN_NAME As String = "SeShutdownPrivilege"

  <Runtime.InteropServices.DllImport("kernel32.dll", ExactSpelling:=True)> _
  Private Shared Function GetCurrentProcess() As IntPtr
  End Function

  <Runtime.InteropServices.DllImport("kernel32.dll", ExactSpelling:=True, SetLastError:=True)> _
  Private Shared Function CloseHandle(ByVal h As IntPtr) As Boolean
  End Function

  <Runtime.InteropServices.DllImport("advapi32.dll", ExactSpelling:=True, SetLastError:=True)> _
  Private Shared Function OpenProcessToken(ByVal h As IntPtr, ByVal acc As Int32, ByRef phtok As IntPtr) As Boolean
  End Function

  <Runtime.InteropServices.DllImport("advapi32.dll", SetLastError:=True)> _
  Private Shared Function LookupPrivilegeValue(ByVal host As String, ByVal name As String, ByRef pluid As Long) As Boolean
  End Function

  <Runtime.InteropServices.DllImport("advapi32.dll", ExactSpelling:=True, SetLastError:=True)> _
  Private Shared Function AdjustTokenPrivileges(ByVal htok As IntPtr, ByVal disall As Boolean, ByRef newst As TokPriv1Luid, ByVal len As Integer, ByVal prev As IntPtr, ByVal relen As IntPtr) As Boolean
  End Function

  <Runtime.InteropServices.DllImport("user32.dll", ExactSpelling:=True, setLastError:=True)> _
  Private Shared Function ExitWindowsEx(ByVal flg As Int32, ByVal rea As Int32) As Boolean
  End Function

  Private Const EWX_LOGOFF As Int32 = &H0
  Private Const EWX_SHUTDOWN As Int32 = &H1
  Private Const EWX_REBOOT As Int32 = &H2
  Private Const EWX_FORCE As Int32 = &H4
  Private Const EWX_POWEROFF As Int32 = &H8
  Private Const EWX_FORCEIFHUNG As Int32 = &H10


  ''' <summary>
  ''' These values are ExitWindowsEx bits and can be combined with Or. Logoff is zero, so adding it
  ''' to another style changes nothing.
  ''' </summary>
  <Flags()> _
  Public Enum RebootStyle
    Shutdown = EWX_SHUTDOWN
    Reboot = EWX_REBOOT
    PowerOff = EWX_POWEROFF
    Logoff = EWX_LOGOFF
    Force = EWX_FORCE
    ForceIfHung = EWX_FORCEIFHUNG
    ''' <summary>
    ''' Reset is Reboot Or Force, which is 2 Or 4 = 6.
    ''' </summary>
    Reset = EWX_REBOOT Or EWX_FORCE
  End Enum

  ''' <summary>
  ''' Major reason codes use bits 16 to 23, minor codes use the low bits, and flags use the high
  ''' bits, so a reason is built with Or. For example, MajorSoftware Or MinorUpgrade gives
  ''' &amp;H30003.
  ''' </summary>
  Enum ShutdownReasons As Integer
    FlagCommentRequired = &H1000000
    FlagDirtyProblemIdRequired = &H2000000
    FlagCleanUI = &H4000000
    FlagDirtyUI = &H8000000
    FlagUserDefined = &H40000000
    FlagPlanned = &H80000000

    MajorOther = &H0
    MajorNone = &H0
    MajorHardware = &H10000
    MajorOperatingSystem = &H20000
    MajorSoftware = &H30000
    MajorApplication = &H40000
    MajorSystem = &H50000
    MajorPower = &H60000
    MajorLegacyAPI = &H70000

    MinorOther = &H0
    MinorNone = &HFF

    MinorMaintenance = &H1
    MinorInstallation = &H2
    MinorUpgrade = &H3
    MinorReconfig = &H4
    MinorHung = &H5
    MinorUnstable = &H6
    MinorDisk = &H7
    MinorProcessor = &H8
    MinorNetworkCard = &H9
    MinorPowerSupply = &HA
    MinorCordUnplugged = &HB
    MinorEnvironment = &HC
    MinorHardwareDriver = &HD
    MinorOtherDriver = &HE
    MinorBlueScreen = &HF
    MinorServicePack = &H10
    MinorHotfix = &H11
    MinorSecurityFix = &H12
    MinorSecurity = &H13
    MinorNetworkConnectivity = &H14
    MinorWMI = &H15
    MinorServicePackUninstall = &H16
    MinorHotfixUninstall = &H17
    MinorSecurityFixUninstall = &H18
    MinorMMC = &H19
    MinorTerminalServer = &H20

    Unknown = &HFF
    LegacyAPI = &H80070000
  End Enum


  ''' <summary>
  ''' On platforms other than Win32NT, no token work is done and bResult stays True, so
  ''' ExitWindowsEx is called directly.
  ''' </summary>
  Public Shared Sub RebootWindows(ByVal nRebootStyle As RebootStyle)
    Dim tok As TokPriv1Luid
    Dim hproc As IntPtr
    Dim htok As IntPtr = IntPtr.Zero
    Dim bResult As Boolean = True
    Dim myOS As OperatingSystem = Environment.OSVersion
    If (myOS.Platform = PlatformID.Win32NT) Then
      hproc = GetCurrentProcess()
      ' The handle is opened with both adjust and query rights. It is closed after use only when
      ' it is non-zero.
      bResult = OpenProcessToken(hproc, TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY, htok)
      tok.Count = 1
      tok.Luid = 0
      tok.Attr = SE_PRIVILEGE_ENABLED
      bResult = LookupPrivilegeValue(Nothing, SE_SHUTDOWN_NAME, tok.Luid)
      ' A length of 0 and null pointers mean the previous privilege state is not returned. A True
      ' result here does not by itself prove the privilege was granted. If it was not,
      ' ExitWindowsEx fails below.
      bResult = AdjustTokenPrivileges(htok, False, tok, 0, IntPtr.Zero, IntPtr.Zero)
      If htok <> IntPtr.Zero Then CloseHandle(htok)
    End If
    ' ExitWindowsEx runs only if the privilege adjustment returned True. The reason code passed to
    ' it is always 0.
    If bResult = True Then bResult = ExitWindowsEx(nRebootStyle, 0)
    ' Callers learn of any failure only through this ApplicationException.
    If bResult = False Then Throw New ApplicationException("Shutdown Failed")

  End Sub 'RebootWindows
End Class
