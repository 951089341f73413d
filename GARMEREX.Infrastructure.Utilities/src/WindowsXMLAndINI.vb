' Groups three sets of shared helpers: Windows wraps user32 and kernel32 calls to read and toggle
' lock keys, hide the taskbar, estimate boot time, list processes and find, start or bring forward
' an application's main window; XML escapes stray markup characters in malformed XML so it can be
' loaded; GHININI reads and writes INI files. StartOrActivateApplication uses ApplicationRunning
' to turn an executable path into a process id, then ProcessMainWindowHandle to walk the window
' tree down from the desktop. When the platform is not Win32NT, the process methods read a
' Toolhelp snapshot from a raw byte buffer instead of using the Process class. The XML repair pass
' runs only after a parse fails, and it returns a new MemoryStream; the file overload compares
' references to tell whether the file must be replaced.
Imports System.IO
Imports System.Runtime.InteropServices

Public Class Windows
  ''' <summary>
  ''' The values are virtual-key codes, used both as the index into the 256-byte keyboard state
  ''' table and as the key to synthesize.
  ''' </summary>
  Public Enum ActivateKeyList As Integer
    NumLock = &H90    'VK_NUMLOCK = 144
    CapsLock = &H14   'VK_CAPITAL = 20
    PrintScreen = &H2A 'VK_PRINT = 42
    ScrollLock = &H91 'VK_SCROLL = 145
  End Enum

  Private Const KEYEVENTF_KEYUP As Integer = &H2
  Private Const KEYEVENTF_EXTENDEDKEY As Integer = &H1
  Private Declare Function GetKeyboardState Lib "user32" (ByVal kbArray As Byte()) As Int32
  Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Int32, ByVal dwExtraInfo As Int32)
  Private Declare Function MapVirtualKey Lib "user32" Alias "MapVirtualKeyA" (ByVal wCode As Int32, ByVal wMapType As Int32) As Int32

  Private Const VK_CAPITAL As Integer = &H14
  Private Const VK_NUMLOCK As Integer = &H90
  Private Const VK_SCROLL As Integer = &H91
  Private Const VK_PRINT As Integer = &H2A
  Private Const VK_SNAPSHOT As Integer = &H2C

  ''' <summary>
  ''' Reads or sets the toggle state of a lock key for the calling thread's view of the keyboard.
  ''' </summary>
  Public Shared Property ActivateKey(ByVal nKey As ActivateKeyList) As Boolean
    Get
      Dim b(255) As Byte

      GetKeyboardState(b)

      ' The low bit of each state byte is the toggle and the high bit means held down, so this is
      ' True only when the key is toggled on and not currently held.
      Return b(nKey) = 1
    End Get
    Set(ByVal Value As Boolean)
      ' A synthesized press and release flips the lock key, on NT as elsewhere: writing the
      ' thread's keyboard state table would change neither the real lock state nor its light.
      Dim bOn As Boolean = ActivateKey(nKey)
      Dim nVK As Integer = CInt(nKey)

      ' Sends keystrokes only when the state has to change, because each press and release pair
      ' flips the toggle once.
      If Value <> bOn Then
        ' The getter reads the PrintScreen state at its enum value, but the keystroke is sent with
        ' VK_SNAPSHOT.
        If nKey = ActivateKeyList.PrintScreen Then
          nVK = VK_SNAPSHOT
        End If

        ' Map type 0 asks MapVirtualKey for the scan code of the virtual key; both events carry
        ' the extended-key flag, and the second one adds key-up.
        keybd_event(Convert.ToByte(nVK), Convert.ToByte(MapVirtualKey(nVK, 0)), KEYEVENTF_EXTENDEDKEY, 0)
        keybd_event(Convert.ToByte(nVK), Convert.ToByte(MapVirtualKey(nVK, 0)), KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
      End If
    End Set
  End Property

  Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Int32
  Private Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Int32, ByVal hWndInsertAfter As Int32, ByVal X As Int32, ByVal Y As Int32, ByVal cx As Int32, ByVal cy As Int32, ByVal wFlags As Int32) As Int32

  Private Const SWP_HIDEWINDOW As Integer = &H80  '/* Hides the window */
  Private Const SWP_SHOWWINDOW As Integer = &H40  '/* Shows the window */
  ''' <summary>
  ''' Finds the taskbar by its window class and calls SetWindowPos with only the show or hide flag,
  ''' passing zero for the position and size.
  ''' </summary>
  Public Shared Sub ShowWindowsTaskBar(ByVal bShow As Boolean)
    Dim hTaskBar As Int32

    If bShow Then
      hTaskBar = FindWindow("Shell_traywnd", "")
      SetWindowPos(hTaskBar, 0, 0, 0, 0, 0, SWP_SHOWWINDOW)
    Else
      hTaskBar = FindWindow("Shell_traywnd", "")
      SetWindowPos(hTaskBar, 0, 0, 0, 0, 0, SWP_HIDEWINDOW)
    End If
  End Sub

  ''' <summary>
  ''' Estimates boot time by subtracting Environment.TickCount, the milliseconds since start, from
  ''' the current time.
  ''' </summary>
  Public Shared Function LastRebootDate() As Date
    LastRebootDate = Now
    Dim iMillis As Int32 = Environment.TickCount

    ' TickCount goes negative once it passes Int32.MaxValue. Xor with &H80000000 clears the sign
    ' bit, and Int32.MaxValue milliseconds are subtracted instead. For example, -2147483000
    ' becomes 648, so about 2147483.647 s and then 0.648 s are taken off Now.
    If (iMillis < 0) Then
      iMillis = iMillis Xor &H80000000
      LastRebootDate = LastRebootDate.AddSeconds(-Int32.MaxValue / 1000)
    End If

    LastRebootDate = LastRebootDate.AddSeconds((-iMillis) / 1000)
  End Function

  ''' <summary>
  ''' Used by the window search so that a match is never a window titled WindowsFormsParkingWindow.
  ''' The text is read into a 255-space buffer, trimmed, and compared without regard to case.
  ''' </summary>
  Private Shared Function WindowIsNotParkingWindow(ByVal hHwnd As IntPtr) As Boolean
    Const ch_szWindowsFormParkingWindow As String = "WindowsFormsParkingWindow"
    Dim szWindowName As String = New String(" "c, 255)

    GetWindowText(hHwnd, szWindowName, 255)

    If Not szWindowName Is Nothing Then
      szWindowName = szWindowName.Trim
    End If

    Return (String.Compare(szWindowName, ch_szWindowsFormParkingWindow, True) <> 0)
  End Function

  Private Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As IntPtr, ByVal lpString As String, ByVal cch As Int32) As Int32

  ''' <summary>
  ''' Returns False only when szPath is not an existing file; otherwise it returns True, whether or
  ''' not a window was found.
  ''' </summary>
  Public Shared Function StartOrActivateApplication(ByVal szPath As String, ByVal szCommandLine As String) As Boolean
    Dim hWnd As IntPtr
    Dim iHandle As Int32

    If System.IO.File.Exists(szPath) Then
      iHandle = ApplicationRunning(szPath)

      If iHandle = 0 Then
        Dim objProcess As Process = Process.Start(szPath, szCommandLine)

        ' On NT the started process's id is used directly. Elsewhere the snapshot is searched by
        ' path again to find the id.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then
          iHandle = objProcess.Id
        Else
          iHandle = ApplicationRunning(szPath)
        End If

        If iHandle <> 0 Then
          ' The window search runs straight after Process.Start, so it finds only windows the new
          ' process has already created; if none exists yet, hWnd stays IntPtr.Zero.
          hWnd = ProcessMainWindowHandle(iHandle)
        End If
      Else
        hWnd = ProcessMainWindowHandle(iHandle)
        ' Only an instance that was already running is restored (SW_RESTORE) before being brought
        ' to the foreground.
        ShowWindow(hWnd, SW_RESTORE)
      End If

      SetForegroundWindow(hWnd)

      Return True
    End If

    Return False
  End Function

  Private Declare Function GetWindowThreadProcessId Lib "user32" (ByVal hwnd As IntPtr, ByRef lpdwProcessId As Int32) As IntPtr
  Private Declare Function GetWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal wCmd As Int32) As IntPtr
  Private Declare Function ShowWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal flgs As Int32) As Int32
  Private Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As Int32
  Private Declare Function GetDesktopWindow Lib "user32" () As IntPtr
  Private Declare Function CloseHandle Lib "kernel32" (ByVal hPass As IntPtr) As Long
  Private Declare Function CreateToolhelpSnapshot Lib "kernel32" Alias "CreateToolhelp32Snapshot" (ByVal lFlags As Int32, ByVal lProcessID As Int32) As IntPtr
  Private Declare Function ProcessFirst Lib "kernel32" Alias "Process32First" (ByVal hSnapShot As IntPtr, ByVal bytInfo() As Byte) As Int32
  Private Declare Function ProcessNext Lib "kernel32" Alias "Process32Next" (ByVal hSnapShot As IntPtr, ByVal bytInfo() As Byte) As Int32
  ''' <summary>
  ''' Nine Int32 fields take 36 bytes, followed by a 260-character name. With one byte per character
  ''' this gives the 296 bytes in SIZEOF_PROCESSENTRY32; it is used only on the non-NT path, where
  ''' CharSet.Auto means ANSI.
  ''' </summary>
  <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
  Private Structure PROCESSENTRY32
    Dim dwSize, cntUsage, th32ProcessID, th32DefaultHeapID, th32ModuleID, cntThreads, th32ParentProcessID As Int32
    Dim pcPriClassBase, dwFlags As Int32
    <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Dim szEXEName As String
  End Structure
  Private Declare Function GetModuleFileName Lib "kernel32" Alias "GetModuleFileNameA" (ByVal hModule As IntPtr, ByRef lpFileName As System.Text.StringBuilder, ByRef nSize As Int32) As Int32

  Private Const GW_CHILD As Integer = 5
  Private Const GW_HWNDNEXT As Integer = 2
  Private Const GWL_STYLE As Integer = (-16)
  Private Const SW_RESTORE As Integer = 9

  ''' <summary>
  ''' Depth-first search of the window tree. It goes to the first child with GW_CHILD, then through
  ''' its siblings with GW_HWNDNEXT, and returns the first window owned by hProcess that is not the
  ''' parking window. The children of a non-matching window are searched before moving on to its
  ''' next sibling.
  ''' </summary>
  Private Shared Function GetWindowHandleLow(ByVal hWndStart As IntPtr, ByVal hProcess As Int32) As IntPtr
    Dim hWndData As IntPtr
    Dim hCurrentProcess As Int32

    hWndData = GetWindow(hWndStart, GW_CHILD)

    Do While hWndData <> IntPtr.Zero
      GetWindowThreadProcessId(hWndData, hCurrentProcess)

      If hCurrentProcess = hProcess AndAlso WindowIsNotParkingWindow(hWndData) Then
        Return hWndData
      Else
        Dim hWnd As IntPtr = GetWindowHandleLow(hWndData, hProcess)

        If hWnd <> IntPtr.Zero AndAlso WindowIsNotParkingWindow(hWnd) Then
          Return hWnd
        End If
      End If

      hWndData = GetWindow(hWndData, GW_HWNDNEXT)
    Loop

    Return IntPtr.Zero
  End Function

  ''' <summary>
  ''' Like GetWindowHandleLow, but it collects every matching window, parking windows included. It
  ''' always recurses into children, even under a window that matched.
  ''' </summary>
  Private Shared Sub ProcessAllWindowHandlesWork(ByRef objArray As ArrayList, ByVal hWndStart As IntPtr, ByVal hProcess As Int32)
    Dim hCurrentProcess As Int32
    Dim hWndData As IntPtr

    hWndData = GetWindow(hWndStart, GW_CHILD)

    Do While hWndData <> IntPtr.Zero
      GetWindowThreadProcessId(hWndData, hCurrentProcess)

      If hCurrentProcess = hProcess Then
        objArray.Add(hWndData)
      End If

      ProcessAllWindowHandlesWork(objArray, hWndData, hProcess)

      hWndData = GetWindow(hWndData, GW_HWNDNEXT)
    Loop
  End Sub

  Public Shared Function ProcessAllWindowHandles(ByVal hProcess As Int32) As IntPtr()
    Dim objArray As New ArrayList

    ProcessAllWindowHandlesWork(objArray, GetDesktopWindow(), hProcess)

    Return DirectCast(objArray.ToArray(GetType(IntPtr)), IntPtr())
  End Function

  Public Shared Function ProcessMainWindowHandle(ByVal hProcess As Int32) As IntPtr
    Return GetWindowHandleLow(GetDesktopWindow(), hProcess)
  End Function

  Public Structure ProcessListing
    Dim EXEPath As String
    Dim ProcessID As Int32
  End Structure

  ''' <summary>
  ''' dwSize at offset 0 must hold the buffer size before Process32First fills the buffer.
  ''' </summary>
  Private Const SIZEOF_PROCESSENTRY32 As Integer = 296
  Private Const SIZE_OFFSET As Integer = 0
  Private Const PROCESS_OFFSET As Integer = 8
  Private Const PARENT_OFFSET As Integer = 24
  Private Const EXE_OFFSET As Integer = 36
  Private Const TH32CS_SNAPPROCESS As Int32 = &H2
  Private Const MODULE_OFFSET As Integer = 16

  ''' <summary>
  ''' Lists processes with their executable paths. On NT, processes whose MainModule cannot be read
  ''' throw an exception, which is caught, so they are left out of the list.
  ''' </summary>
  Public Shared Function ApplicationList() As ProcessListing()
    Dim objArray As New ArrayList

    If Environment.OSVersion.Platform = PlatformID.Win32NT Then
      For Each objProcess As Process In Process.GetProcesses()
        Try
          Dim nProcess As ProcessListing

          nProcess.ProcessID = objProcess.Id
          nProcess.EXEPath = objProcess.MainModule.FileName
          objArray.Add(nProcess)
        Catch ex As Exception
        End Try
      Next
    Else
      Dim pInfo() As Byte
      Dim pEvents1 As IntPtr
      Dim pSnap1 As IntPtr
      Dim pCnt1 As Int32

      ReDim pInfo(SIZEOF_PROCESSENTRY32 - 1)
      pEvents1 = IntPtr.Zero
      pSnap1 = CreateToolhelpSnapshot(TH32CS_SNAPPROCESS, 0)

      If pSnap1 <> IntPtr.Zero Then
        BitConverter.GetBytes(SIZEOF_PROCESSENTRY32).CopyTo(pInfo, SIZE_OFFSET)
        pCnt1 = ProcessFirst(pSnap1, pInfo)

        ' Process32First and Process32Next return 1 while an entry was copied into pInfo; any
        ' other value ends the walk.
        Do While pCnt1 = 1
          Dim nProcess As ProcessListing
          Dim objMem As IntPtr
          Dim psEntry32 As PROCESSENTRY32

          ' The raw bytes are copied into unmanaged memory so that PtrToStructure can lay them out
          ' as PROCESSENTRY32. The memory is freed once the fields have been taken.
          objMem = Runtime.InteropServices.Marshal.AllocHGlobal(SIZEOF_PROCESSENTRY32)
          Runtime.InteropServices.Marshal.Copy(pInfo, 0, objMem, SIZEOF_PROCESSENTRY32)
          psEntry32 = CType(Runtime.InteropServices.Marshal.PtrToStructure(objMem, GetType(PROCESSENTRY32)), PROCESSENTRY32)
          nProcess.EXEPath = psEntry32.szEXEName
          nProcess.ProcessID = psEntry32.th32ProcessID
          objArray.Add(nProcess)
          Runtime.InteropServices.Marshal.FreeHGlobal(objMem)
          pCnt1 = ProcessNext(pSnap1, pInfo)
        Loop

        CloseHandle(pSnap1)
      End If
    End If

    Return DirectCast(objArray.ToArray(GetType(ProcessListing)), ProcessListing())
  End Function

  ''' <summary>
  ''' Returns the id of the first process matching AppName, or 0. It also returns 0 when AppName is
  ''' not an existing file, and when the snapshot cannot be made the function ends with its default
  ''' value of 0.
  ''' </summary>
  Public Shared Function ApplicationRunning(ByVal AppName As String) As Int32
    If System.IO.File.Exists(AppName) Then
      If Environment.OSVersion.Platform = PlatformID.Win32NT Then
        Dim thisApp As Process = Nothing

        For Each CurrentApp As Process In Process.GetProcesses()
          Try
            With CurrentApp
              ' On NT the whole module path must equal AppName, ignoring case. Processes whose
              ' module cannot be read throw an exception and are skipped.
              If String.Compare(.MainModule.FileName, AppName, True) = 0 Then
                thisApp = CurrentApp
                Exit For
              End If
            End With
          Catch ex As Exception
          End Try
        Next

        If thisApp Is Nothing Then
          Return 0
        Else
          Return thisApp.Id
        End If
      Else
        Dim pInfo() As Byte
        Dim pCnt As Int32
        Dim pSnap As IntPtr
        Dim pProcess As Int32

        ReDim pInfo(SIZEOF_PROCESSENTRY32 - 1)
        pSnap = CreateToolhelpSnapshot(TH32CS_SNAPPROCESS, 0)

        If pSnap <> IntPtr.Zero Then
          BitConverter.GetBytes(SIZEOF_PROCESSENTRY32).CopyTo(pInfo, SIZE_OFFSET)
          pCnt = ProcessFirst(pSnap, pInfo)

          Do While pCnt = 1
            Dim nProcess As ProcessListing
            Dim pMem As IntPtr
            Dim psEntry32 As PROCESSENTRY32

            pMem = Runtime.InteropServices.Marshal.AllocHGlobal(SIZEOF_PROCESSENTRY32)
            Runtime.InteropServices.Marshal.Copy(pInfo, 0, pMem, SIZEOF_PROCESSENTRY32)

            psEntry32 = CType(Runtime.InteropServices.Marshal.PtrToStructure(pMem, GetType(PROCESSENTRY32)), PROCESSENTRY32)

            Runtime.InteropServices.Marshal.FreeHGlobal(pMem)

            ' On the snapshot path a process matches when its szEXEName contains AppName as a
            ' substring, ignoring case, rather than when the two are equal.
            If System.Globalization.CultureInfo.CurrentCulture.CompareInfo.IndexOf(psEntry32.szEXEName, AppName, Globalization.CompareOptions.IgnoreCase) >= 0 Then
              pProcess = psEntry32.th32ProcessID
              Exit Do
            Else
              pCnt = ProcessNext(pSnap, pInfo)
            End If
          Loop

          CloseHandle(pSnap)

          Return pProcess
        End If
      End If
    Else
      Return 0
    End If
  End Function
End Class

Public Class XML
  Private Const mc_szXMLCheckerCDATAStart As String = "<![CDATA["
  Private Const mc_szXMLCheckerCDATAEnd As String = "]]>"

  ''' <summary>
  ''' Repairs the file on disk first, so that ReadXml reads either the original or the rewritten
  ''' file.
  ''' </summary>
  Public Shared Function RepairAndOpenDataset(ByVal szFile As String, Optional ByVal mode As System.Data.XmlReadMode = System.Data.XmlReadMode.Auto) As DataSet
    Repair(szFile)

    Dim objDS As New DataSet

    objDS.ReadXml(szFile, mode)

    Return objDS
  End Function

  ''' <summary>
  ''' The stream must be seekable, because it is rewound before the repair and again before the
  ''' second read. If the second read fails, its exception reaches the caller.
  ''' </summary>
  Public Shared Function RepairAndOpenDataset(ByVal objStream As Stream, Optional ByVal mode As System.Data.XmlReadMode = System.Data.XmlReadMode.Auto) As DataSet
    Dim objDS As New DataSet

    Try
      objDS.ReadXml(objStream, mode)
    Catch ex As System.Xml.XmlException
      ' The half-filled DataSet is dropped so that the retry starts with an empty one.
      objDS = Nothing
      objStream.Position = 0
      objStream = XMLRepairSpecialCharacters(objStream)
    Catch ex As Exception
      Throw (ex)
    End Try

    If objDS Is Nothing AndAlso Not objStream Is Nothing Then
      objDS = New DataSet
      objStream.Position = 0

      objDS.ReadXml(objStream, mode)
    End If

    Return objDS
  End Function

  ''' <summary>
  ''' Returns the same stream when it parses, or a new repaired MemoryStream when it does not. The
  ''' stream is always rewound to position 0. If the repaired copy still fails to parse, the
  ''' XmlException from the second Load propagates.
  ''' </summary>
  Private Shared Function Repair(ByVal objStream As Stream) As Stream
    Dim objDoc As System.Xml.XmlDocument = Nothing

    Try
      objDoc = New System.Xml.XmlDocument
      ' With no resolver, the document does not fetch external DTDs or entities while parsing.
      objDoc.XmlResolver = Nothing

      objDoc.Load(objStream)
    Catch ex As System.Xml.XmlException
      objStream.Position = 0
      objStream = XMLRepairSpecialCharacters(objStream)

      If Not objStream Is Nothing Then
        objStream.Position = 0
        objDoc.Load(objStream)
      End If
    Catch ex As Exception
      Throw ex
    End Try

    If Not objStream Is Nothing Then
      objStream.Position = 0
    End If

    Return objStream
  End Function

  Public Shared Sub Repair(ByVal szFile As String)
    If System.IO.File.Exists(szFile) Then
      Dim objFile As FileStream
      Dim objStream As Stream
      Dim bWasFixed As Boolean

      ' The file is opened with FileMode.Open and closed in Finally before any rewrite, because it
      ' must be deleted before the temp file can be moved into its place.
      objFile = New FileStream(szFile, FileMode.Open)
      Try
        objStream = Repair(objFile)
      Finally
        objFile.Close()
      End Try

      ' Repair returns the same FileStream when no repair was needed, so comparing references
      ' tells whether a fixed copy exists.
      bWasFixed = (objStream IsNot objFile)

      If bWasFixed AndAlso Not objStream Is Nothing Then
        Dim szNewFile As String

        objStream.Position = 0
        ' The repaired content goes to a new temp file, and only then is the original replaced by
        ' deleting it and moving the temp file to its name.
        szNewFile = System.IO.Path.GetTempFileName
        objFile = New FileStream(szNewFile, FileMode.Create)
        IO.StreamCopy(objFile, objStream)
        objFile.Close()
        objStream.Close()

        If System.IO.File.Exists(szNewFile) Then
          System.IO.File.Delete(szFile)
          System.IO.File.Move(szNewFile, szFile)
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Escapes one piece of text and writes it. bOpen is passed ByRef, so whether the text is inside
  ''' a tag carries over between calls and across lines. Example: "&lt;a&gt;x &gt; y &amp;
  ''' z&lt;/a&gt;" is written as "&lt;a&gt;x &amp;gt; y &amp;amp; z&lt;/a&gt;": the first "&lt;"
  ''' opens a tag, its "&gt;" closes it, the next "&gt;" is outside a tag, and "&amp; z" is not an
  ''' entity.
  ''' </summary>
  Private Shared Sub XMLRepairSpecialCharactersCheck(ByRef objWriter As StreamWriter, ByVal szLine As String, ByRef bOpen As Boolean, Optional ByVal bReplaceQuote As Boolean = False, Optional ByVal bReplaceApost As Boolean = False)
    If Not szLine Is Nothing AndAlso szLine.Length > 0 Then
      Dim objChars() As Char
      Dim szChar As String
      Dim objChar As Char
      Dim nIndex As Int32

      objChars = szLine.ToCharArray()
      nIndex = -1

      For Each objChar In objChars
        nIndex += 1
        szChar = objChar

        Select Case objChar
          Case "&"c
            If Not IsEntityReference(szLine, nIndex) Then
              szChar = "&amp;"
            End If

          Case "<"c
            ' A "<" while a tag is already open is treated as text; otherwise it opens a tag.
            If bOpen Then
              szChar = "&lt;"
            Else
              bOpen = True
            End If

          Case ">"c
            If bOpen Then
              bOpen = False
            Else
              szChar = "&gt;"
            End If

          ' The callers in this class leave both flags False, so quotes and apostrophes are
          ' written unchanged.
          Case """"c
            If bReplaceQuote Then
              szChar = "&quot;"
            End If

          Case "'"c
            If bReplaceApost Then
              szChar = "&apos;"
            End If
        End Select

        objWriter.Write(szChar)
      Next
    End If
  End Sub

  Private Shared Function IsEntityReference(ByVal szLine As String, ByVal nIndex As Int32) As Boolean
    ' Matches only at the "&" itself: a decimal reference such as "&#38;", a hex reference such as
    ' "&#x26;", or a named one such as "&amp;". Anything else, for example "& b", gets escaped.
    Return System.Text.RegularExpressions.Regex.IsMatch(szLine.Substring(nIndex), "^&(#[0-9]+|#x[0-9A-Fa-f]+|[A-Za-z_][A-Za-z0-9_.-]*);")
  End Function

  ''' <summary>
  ''' Rewrites the stream line by line into a MemoryStream. Text outside CDATA is escaped, and CDATA
  ''' sections are copied unchanged. bOpen starts False and is kept across lines.
  ''' </summary>
  Private Shared Function XMLRepairSpecialCharacters(ByVal objStream As Stream) As Stream
    Dim objReader As New StreamReader(objStream)
    Dim objNewStream As New MemoryStream
    Dim szLine As String
    Dim objWriter As New StreamWriter(objNewStream)
    Dim bOpen As Boolean
    Dim nCDATAIndex As Int32

    Do While objReader.Peek >= 0
      szLine = objReader.ReadLine()
      nCDATAIndex = Globalization.CultureInfo.CurrentCulture.CompareInfo.IndexOf(szLine, mc_szXMLCheckerCDATAStart)

      Do While nCDATAIndex >= 0
        ' Text before the CDATA start is escaped; for "<a><![CDATA[x<y]]></a>" the start index is
        ' 3, so "<a>" is checked.
        XMLRepairSpecialCharactersCheck(objWriter, szLine.Substring(0, nCDATAIndex), bOpen)
        szLine = szLine.Substring(nCDATAIndex)

        ' A CDATA section may run over several lines, which are joined until its end is found.
        ' The + 3 is the length of "]]>".
        Dim nEndOfCDATAIndex As Int32 = Globalization.CultureInfo.CurrentCulture.CompareInfo.IndexOf(szLine, mc_szXMLCheckerCDATAEnd)

        Do While nEndOfCDATAIndex < 0 AndAlso objReader.Peek >= 0
          szLine = szLine & Environment.NewLine & objReader.ReadLine()
          nEndOfCDATAIndex = Globalization.CultureInfo.CurrentCulture.CompareInfo.IndexOf(szLine, mc_szXMLCheckerCDATAEnd)
        Loop

        If nEndOfCDATAIndex < 0 Then
          ' If the input ends before "]]>" is found, this makes the copy below take the whole
          ' remaining text and leaves szLine empty.
          nEndOfCDATAIndex = szLine.Length - 3
        End If

        ' In the example, "]]>" sits at index 12 of "<![CDATA[x<y]]></a>", so 15 characters are
        ' copied as they are and "</a>" is left to be checked.
        objWriter.Write(szLine.Substring(0, nEndOfCDATAIndex + 3))
        szLine = szLine.Substring(nEndOfCDATAIndex + 3)
        nCDATAIndex = Globalization.CultureInfo.CurrentCulture.CompareInfo.IndexOf(szLine, mc_szXMLCheckerCDATAStart)
      Loop

      XMLRepairSpecialCharactersCheck(objWriter, szLine, bOpen)
      ' ReadLine drops the line breaks, so one is written after each line; this also adds one at
      ' the end if the input had none.
      objWriter.WriteLine("")
    Loop

    objWriter.Flush()
    ' Rewound so that callers can read the repaired text straight away.
    objNewStream.Position = 0

    Return objNewStream
  End Function
End Class

''' <summary>
''' Thin wrappers over the ANSI private-profile functions of kernel32, which read and write the INI
''' file named by FileName.
''' </summary>
Public Class GHININI
  Private Const MAX_ENTRY As Integer = 256

  Private Declare Function GetPrivateProfileInt Lib "kernel32.dll" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal nDefault As Integer, ByVal lpFileName As String) As Integer
  Private Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
  Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

  Public Shared Function ReadInteger(ByVal FileName As String, ByVal section As String, ByVal key As String, Optional ByVal defVal As Integer = 0) As Integer
    ' The API returns defVal when the key is missing.
    Return GetPrivateProfileInt(section, key, defVal, FileName)
  End Function

  Public Shared Function ReadString(ByVal FileName As String, ByVal section As String, ByVal key As String, Optional ByVal defVal As String = Nothing) As String
    ' Values longer than MAX_ENTRY characters come back cut short.
    Dim sb As New Text.StringBuilder(MAX_ENTRY)
    Dim n As Integer

    n = GetPrivateProfileString(section, key, defVal, sb, MAX_ENTRY, FileName)

    Return sb.ToString
  End Function
  Public Shared Function ReadLong(ByVal FileName As String, ByVal section As String, ByVal key As String, Optional ByVal defVal As Long = 0) As Long
    ' The default is passed as text and then parsed, so a stored value that is not a valid number
    ' throws a FormatException.
    Return Long.Parse(ReadString(FileName, section, key, defVal.ToString))
  End Function
  Public Shared Function ReadBoolean(ByVal FileName As String, ByVal section As String, ByVal key As String, Optional ByVal defVal As Boolean = False) As Boolean
    ' Boolean.Parse accepts "True" and "False", which is what the Boolean Write overload stores;
    ' other stored text, such as "1", throws.
    Return Boolean.Parse(ReadString(FileName, section, key, defVal.ToString))
  End Function
  Public Shared Function Write(ByVal FileName As String, ByVal section As String, ByVal key As String, ByVal value As Integer) As Boolean
    Return Write(FileName, section, key, value.ToString)
  End Function
  Public Shared Function Write(ByVal FileName As String, ByVal section As String, ByVal key As String, ByVal value As String) As Boolean
    ' A nonzero result from the API becomes True.
    Return CBool(WritePrivateProfileString(section, key, value, FileName))
  End Function
  Public Shared Function Write(ByVal FileName As String, ByVal section As String, ByVal key As String, ByVal value As Long) As Boolean
    Return Write(FileName, section, key, value.ToString)
  End Function
  Public Shared Function Write(ByVal FileName As String, ByVal section As String, ByVal key As String, ByVal value As Boolean) As Boolean
    Return Write(FileName, section, key, value.ToString)
  End Function

  Public Shared Function DeleteKey(ByVal FileName As String, ByVal section As String, ByVal key As String) As Boolean
    ' Passing Nothing as the value makes the API remove the key.
    Return CBool(WritePrivateProfileString(section, key, Nothing, FileName))
  End Function


  Public Shared Function DeleteSection(ByVal FileName As String, ByVal section As String) As Boolean
    ' Passes Nothing as the section content.
    Return CBool(WritePrivateProfileSection(section, Nothing, FileName))
  End Function

  Public Shared Function GetSectionNames(ByVal FileName As String) As String()
    Try
      ' The array holds MAX_ENTRY + 1 bytes, but only MAX_ENTRY is given to the API, so the last
      ' byte stays zero.
      Dim sb(MAX_ENTRY) As Byte

      Call GetPrivateProfileSectionNames(sb, MAX_ENTRY, FileName)

      ' The API returns the names separated by nulls, with an extra null at the end. Trimming the
      ' nulls and splitting on them turns "a\0b\0\0" into {"a", "b"}. A file with no sections
      ' gives one empty string, and any exception gives Nothing.
      Return System.Text.Encoding.ASCII.GetString(sb).Trim(Chr(0)).Split(Chr(0))
    Catch ex As System.Exception
    End Try

    Return Nothing
  End Function
  Private Declare Function GetPrivateProfileSectionNames Lib "kernel32" Alias "GetPrivateProfileSectionNamesA" (ByVal lpszReturnBuffer() As Byte, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
  Private Declare Function WritePrivateProfileSection Lib "kernel32.dll" Alias "WritePrivateProfileSectionA" (ByVal lpAppName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
End Class
