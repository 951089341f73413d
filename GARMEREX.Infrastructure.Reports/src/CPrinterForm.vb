'***********************************************************************************************************************************
' Description  : Routines to add custom paper size to a user selected printer.
' Notes        : Based on information available in Microsoft Knowledge Base Articles:
'                   Q154187 HOWTO: Add A Custom Paper Size (Form) to a Printer Programatically
'                   Q202378 HOWTO: Add a Custom Paper Size to a Printer
'***********************************************************************************************************************************
Option Strict On

Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

''' <summary>
''' Adds a named custom paper size, a form, to a printer through the Windows spooler and selects
''' it in the printer's defaults. All members are Shared, and nothing is kept between calls.
''' </summary>
Public Class CPrinterForm

    ''' <summary>
    ''' Native SIZEL layout of two 32-bit integers.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure structSize
        Public Width As Integer
        Public Height As Integer
    End Structure

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure structRect
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    ''' <summary>
    ''' Mirrors FORM_INFO_1, so field order and 32-bit widths must match the native layout. Size
    ''' and imageable area are in thousandths of a millimetre.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure structFormInfo1
        <MarshalAs(UnmanagedType.I4)> Public Flags As Integer
        <MarshalAs(UnmanagedType.LPTStr)> Public pName As String
        Public size As structSize
        Public ImageableArea As structRect
    End Structure

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure structPrinterDefaults
        Public pDataType As IntPtr
        Public pDevMode As IntPtr
        <MarshalAs(UnmanagedType.I4)> Public DesiredAccess As Integer
    End Structure

    <DllImport("winspool.drv", EntryPoint:="GetPrinter", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GetPrinter(ByVal hPrinter As IntPtr, ByVal Level As Integer, ByVal pPrinter As IntPtr, ByVal cbBuf As Integer, ByRef pcbNeeded As Integer) As Boolean
    End Function

    <System.Security.SuppressUnmanagedCodeSecurityAttribute()> _
    <DllImport("winspool.Drv", EntryPoint:="SetPrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=False, CallingConvention:=CallingConvention.StdCall)> _
     Private Shared Function SetPrinter(ByVal hPrinter As IntPtr, ByVal Level As Int32, ByVal pPrinter As IntPtr, ByVal Command As Int32) _
    As Int32
    End Function

    Public Declare Function GlobalLock Lib "kernel32" (ByVal hMem As IntPtr) As IntPtr
    Public Declare Function GlobalFree Lib "kernel32" (ByVal hMem As IntPtr) As IntPtr
    Public Declare Function GlobalUnlock Lib "kernel32" (ByVal hMem As IntPtr) As IntPtr

    <DllImport("winspool.drv", EntryPoint:="SetFormW", CharSet:=System.Runtime.InteropServices.CharSet.Unicode, SetLastError:=True, _
     ExactSpelling:=True, CallingConvention:=CallingConvention.StdCall)> _
     Private Shared Function SetForm(ByVal hPrinter As IntPtr, <MarshalAs(UnmanagedType.LPTStr)> ByVal formName As String, ByVal level As Int32, ByVal pInfo As IntPtr) As Boolean
    End Function

    <System.Security.SuppressUnmanagedCodeSecurityAttribute()> _
    <DllImport("winspool.Drv", EntryPoint:="OpenPrinter", SetLastError:=True, CharSet:=CharSet.Unicode, _
    ExactSpelling:=False, CallingConvention:=CallingConvention.StdCall)> _
    Private Shared Function OpenPrinter(<MarshalAs(UnmanagedType.LPTStr)> ByVal printerName As String, ByRef phPrinter As IntPtr, ByRef pd As structPrinterDefaults) As Boolean
    End Function

    <System.Security.SuppressUnmanagedCodeSecurityAttribute()> _
    <DllImport("winspool.Drv", EntryPoint:="ClosePrinter", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=False, CallingConvention:=CallingConvention.StdCall)> _
     Private Shared Function ClosePrinter(ByVal phPrinter As IntPtr) As Boolean
    End Function

    <System.Security.SuppressUnmanagedCodeSecurityAttribute()> _
    <DllImport("winspool.Drv", EntryPoint:="AddForm", SetLastError:=True, CharSet:=CharSet.Unicode, _
    ExactSpelling:=False, CallingConvention:=CallingConvention.StdCall)> _
    Private Shared Function AddForm(ByVal phPrinter As IntPtr, <MarshalAs(UnmanagedType.I4)> ByVal level As Int32, ByRef form As structFormInfo1) As Boolean
    End Function

    <System.Security.SuppressUnmanagedCodeSecurityAttribute()> _
    <DllImport("winspool.Drv", EntryPoint:="DeleteForm", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=False, CallingConvention:=CallingConvention.StdCall)> _
    Private Shared Function DeleteForm(ByVal phPrinter As IntPtr, <MarshalAs(UnmanagedType.LPTStr)> ByVal pName As String) As Boolean
    End Function

    <System.Security.SuppressUnmanagedCodeSecurityAttribute()> _
    <DllImport("kernel32.dll", EntryPoint:="GetLastError", CallingConvention:=CallingConvention.StdCall, ExactSpelling:=True)> _
    Private Shared Function GetLastError() As Integer
    End Function

    <System.Security.SuppressUnmanagedCodeSecurityAttribute()> _
    <DllImport("GDI32.dll", EntryPoint:="CreateDC", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=False, CallingConvention:=CallingConvention.StdCall)> _
    Private Shared Function CreateDC(<MarshalAs(UnmanagedType.LPTStr)> ByVal pDrive As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal pName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal pOutput As String, ByRef pDevMode As structDevMode) As IntPtr
    End Function

    <System.Security.SuppressUnmanagedCodeSecurityAttribute()> _
    <DllImport("GDI32.dll", EntryPoint:="ResetDC", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=False, CallingConvention:=CallingConvention.StdCall)> _
    Private Shared Function ResetDC(ByVal hDC As IntPtr, ByRef pDevMode As structDevMode) As IntPtr
    End Function

    <System.Security.SuppressUnmanagedCodeSecurityAttribute()> _
    <DllImport("GDI32.dll", EntryPoint:="DeleteDC", SetLastError:=True, CharSet:=CharSet.Unicode, ExactSpelling:=False, CallingConvention:=CallingConvention.StdCall)> _
    Private Shared Function DeleteDC(ByVal hDC As IntPtr) As Boolean
    End Function

    Private Shared Function DocumentProperties( _
        ByVal hwnd As IntPtr, ByVal hPrinter As IntPtr, _
        <MarshalAs(UnmanagedType.LPTStr)> ByVal pDeviceName As String, _
        ByVal pDevModeOutput As IntPtr, ByVal pDevModeInput As IntPtr, _
        ByVal fMode As Integer) _
    As Integer
    End Function

    ''' <summary>
    ''' Mirrors PRINTER_INFO_2. Its pointer fields point into the buffer GetPrinter filled, so
    ''' that buffer must stay allocated while any of them is read or passed on.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
            Public Structure PRINTER_INFO_2
        Public pServerName As IntPtr
        Public pPrinterName As IntPtr
        Public pShareName As IntPtr
        Public pPortName As IntPtr
        Public pDriverName As IntPtr
        Public pComment As IntPtr
        Public pLocation As IntPtr
        Public pDevMode As IntPtr
        Public pSepFile As IntPtr
        Public pPrintProcessor As IntPtr
        Public pDataType As IntPtr
        Public pParameters As IntPtr
        Public pSecurityDescriptor As IntPtr
        Public Attributes As Integer
        Public Priority As Integer
        Public DefaultPriority As Integer
        Public StartTime As Integer
        Public UntilTime As Integer
        Public Status As Integer
        Public cJobs As Integer
        Public AveragesPPM As Integer
    End Structure

    ' The lpinout parameter can be the contents of the DEVMODE structure returned
    ' from the DocumentProperties function.
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
    Private Structure structDevMode
        ''' <summary>
        ''' Device and form names are fixed 32-character fields, as in the native DEVMODE.
        ''' Marshalling covers only this public part, so the driver-private bytes counted by
        ''' dmDriverExtra are never copied.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=32)> Public dmDeviceName As String
        <MarshalAs(UnmanagedType.U2)> Public dmSpecVersion As Short
        <MarshalAs(UnmanagedType.U2)> Public dmDriverVersion As Short
        <MarshalAs(UnmanagedType.U2)> Public dmSize As Short
        <MarshalAs(UnmanagedType.U2)> Public dmDriverExtra As Short
        <MarshalAs(UnmanagedType.U4)> Public dmFields As Integer
        <MarshalAs(UnmanagedType.I2)> Public dmOrientation As Short
        <MarshalAs(UnmanagedType.I2)> Public dmPaperSize As Short
        <MarshalAs(UnmanagedType.I2)> Public dmPaperLength As Short
        <MarshalAs(UnmanagedType.I2)> Public dmPaperWidth As Short
        <MarshalAs(UnmanagedType.I2)> Public dmScale As Short
        <MarshalAs(UnmanagedType.I2)> Public dmCopies As Short
        <MarshalAs(UnmanagedType.I2)> Public dmDefaultSource As Short
        <MarshalAs(UnmanagedType.I2)> Public dmPrintQuality As Short
        <MarshalAs(UnmanagedType.I2)> Public dmColor As Short
        <MarshalAs(UnmanagedType.I2)> Public dmDuplex As Short
        <MarshalAs(UnmanagedType.I2)> Public dmYResolution As Short
        <MarshalAs(UnmanagedType.I2)> Public dmTTOption As Short
        <MarshalAs(UnmanagedType.I2)> Public dmCollate As Short
        <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=32)> Public dmFormName As String
        <MarshalAs(UnmanagedType.U2)> Public dmLogPixels As Short
        <MarshalAs(UnmanagedType.U4)> Public dmBitsPerPel As Int32
        <MarshalAs(UnmanagedType.U4)> Public dmPelsWidth As Int32
        <MarshalAs(UnmanagedType.U4)> Public dmPelsHeight As Int32
        <MarshalAs(UnmanagedType.U4)> Public dmNup As Int32
        <MarshalAs(UnmanagedType.U4)> Public dmDisplayFrequency As Int32
        <MarshalAs(UnmanagedType.U4)> Public dmICMMethod As Int32
        <MarshalAs(UnmanagedType.U4)> Public dmICMIntent As Int32
        <MarshalAs(UnmanagedType.U4)> Public dmMediaType As Int32
        <MarshalAs(UnmanagedType.U4)> Public dmDitherType As Int32
        <MarshalAs(UnmanagedType.U4)> Public dmReserved1 As Int32
        <MarshalAs(UnmanagedType.U4)> Public dmReserved2 As Int32
    End Structure

#Region "Constants"

    ''' <summary>
    ''' DM_ flag constants are dmFields bits telling a driver which DEVMODE members are set.
    ''' DM_MODIFY and DM_COPY share their values with DM_IN_BUFFER and DM_OUT_BUFFER.
    ''' </summary>
    Private Const DM_FORMNAME As Integer = &H10000
    Private Const DM_MODIFY As Integer = 8
    Private Const DM_IN_BUFFER As Integer = 8
    Private Const DM_COPY As Integer = 2
    Private Const DM_OUT_BUFFER As Integer = 2
    Private Const DM_DUPLEX As Integer = &H1000
    ''' <summary>
    ''' These are dmDuplex values, not dmFields bits.
    ''' </summary>
    Private Const DMDUP_SIMPLEX As Integer = 1
    Private Const DMDUP_VERTICAL As Integer = 2
    Private Const DMDUP_HORIZONTAL As Integer = 3
    Private Const DM_ORIENTATION As Integer = 1
    Private Const DM_PAPERSIZE As Integer = 2

#End Region

    '***********************************************************************************************************************************
    ' Description  : Add custom paper to specified printer.
    '***********************************************************************************************************************************
    Public Shared Sub AddCustomPaperSize(ByVal PrinterName As String, ByVal PaperName As String, _
                                        ByVal Width As Double, ByVal Height As Double)

        ' Width and Height are in inches, and each is multiplied by 25,400 to give the
        ' thousandths of a millimetre a form uses. Win32NT platforms go through the spooler;
        ' others go through CreateDC and ResetDC instead. Open and AddForm failures surface as
        ' ApplicationException.
        Dim pd As structPrinterDefaults
        Dim hPrinter As IntPtr
        Dim fi1 As structFormInfo1
        Dim iLocation As Integer ' index into printer collection of supported paper sizes
        Dim objPrinter As System.Drawing.Printing.PrinterSettings
        Dim hDevMode As IntPtr

        ' Only work on Windows NT platform or higher
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then

            ' Open the printer
            pd = New structPrinterDefaults
            pd.pDataType = IntPtr.Zero
            pd.pDevMode = IntPtr.Zero
            pd.DesiredAccess = &HF000C

            hPrinter = IntPtr.Zero
            ' The handle is closed in Finally only on this branch, because a failed open
            ' leaves nothing to close.
            If OpenPrinter(PrinterName, hPrinter, pd) Then
                Try
                    ' Delete the existing form.  This command won't work if the printer is 
                    ' currently set do that form.
                    DeleteForm(hPrinter, PaperName)

                    'add the new form
                    fi1 = New structFormInfo1
                    ' Flags 0 marks a user-defined form. The DeleteForm result above is not
                    ' checked, so a first run, where no form exists yet, reaches this point
                    ' the same way as a rerun.
                    fi1.Flags = 0
                    fi1.pName = PaperName
                    ' For example, 8.5 inches becomes 8.5 * 2.54 * 10000 = 215900, that is
                    ' 215.9 mm, and 11 inches becomes 279400.
                    fi1.size.Width = Convert.ToInt32(((Width) * 2.54) * 10000)
                    fi1.size.Height = Convert.ToInt32(((Height) * 2.54) * 10000)
                    ' The imageable area spans the whole sheet, and no margin is reserved.
                    fi1.ImageableArea.Left = 0
                    fi1.ImageableArea.Right = fi1.size.Width
                    fi1.ImageableArea.Top = 0
                    fi1.ImageableArea.Bottom = fi1.size.Height

                    ' AddForm refuses a name that already exists on the printer, so a form
                    ' DeleteForm could not remove ends up in this exception.
                    If Not AddForm(hPrinter, 1, fi1) Then
                        Throw New ApplicationException(String.Format("Failed to add the custom paper size to printer {0}, System Error Number: {1}", PaperName, Marshal.GetLastWin32Error()))
                    End If

                    ' Set the form - this command won't work if the printer is not the 
                    ' form that you want to set
                    Dim ptrForm As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(fi1))
                    Marshal.StructureToPtr(fi1, ptrForm, False)
                    SetForm(hPrinter, PaperName, 1, ptrForm)
                    Marshal.DestroyStructure(ptrForm, GetType(structFormInfo1))
                    Marshal.FreeHGlobal(ptrForm)

                    ' Set the new form as the default
                    ' This next call sets the Paper Size as the defualt.  
                    objPrinter = New System.Drawing.Printing.PrinterSettings
                    ' PrinterSettings reads the paper list from the named printer, so the form
                    ' added above is listed here.
                    objPrinter.PrinterName = PrinterName
                    ' Find the location in the collection of paper sizes for the new paper size name
                    iLocation = 1 ' 1st location got default 1
                    ' iLocation is the 1-based position of the matching entry in PaperSizes,
                    ' and the entry's RawKind is passed on as the PaperSize argument. If nothing matches,
                    ' SetPaperSize is never called and the default paper stays as it was.
                    For Each foundPaper As System.Drawing.Printing.PaperSize In objPrinter.PaperSizes
                        ' Names are compared case-insensitively, and the first match wins.
                        If String.Compare(foundPaper.PaperName, PaperName, True) = 0 Then
                            SetPaperSize(hPrinter, PrinterName, DMDUP_SIMPLEX, foundPaper.RawKind)
                            Exit For
                        End If
                        'duplex, off=1, On=2, On=3
                        'no paper = 0, letterpaper = 1, legalpaper=5(the legal paper is order 5
                        iLocation = iLocation + 1
                    Next

                Catch ex As Exception
                    ' Re Throw so the calling program can handle it.
                    Throw ex
                Finally
                    ' Clean up
                    ClosePrinter(hPrinter)
                End Try
            Else
                ' Couldn't open the printer.
                Throw New ApplicationException(String.Format("Failed to open the {0} printer, System Error Number: {1}", PrinterName, Marshal.GetLastWin32Error()))
            End If
        Else
            ' Windows 98 routine
            Dim devMode As structDevMode
            devMode = New structDevMode
            ' A zero handle means no device context was created, and the block below is then
            ' skipped without an error.
            hDevMode = CreateDC(Nothing, PrinterName, Nothing, devMode)

            If hDevMode <> IntPtr.Zero Then
                Try
                    devMode.dmFields = 14
                    devMode.dmPaperSize = &H100 '256
                    devMode.dmPaperWidth = System.Convert.ToInt16(((Width) * 2.54) * 100)
                    devMode.dmPaperLength = System.Convert.ToInt16(((Height) * 2.54) * 100)
                    ResetDC(hDevMode, devMode)
                Finally
                    ' Releases the device context created above.
                    DeleteDC(hDevMode)
                End Try
            End If
        End If
    End Sub

    ' Stuff needed to add Duplex Capability to a Printer
    Private Shared Sub SetPaperSize(ByVal PrinterHandle As System.IntPtr, _
        ByVal PrinterName As String, _
        ByVal NewSetting As Integer, _
        ByVal PaperSize As Integer)

        ' Reads the printer's level-2 information and writes NewSetting into dmDuplex and
        ' PaperSize into dmPaperSize of its DEVMODE. DocumentProperties then passes the change
        ' through the driver, and SetPrinter stores the result as the printer's default. No
        ' return value is checked, so a failed step raises no error.
        Dim PrinterInfo As PRINTER_INFO_2 = New PRINTER_INFO_2
        Dim pcbNeeded As Int32
        Dim Inf5Ptr As IntPtr
        Dim NewInfoPtr As IntPtr
        Dim lResult As Int32
        Dim devmode As structDevMode

        ' Call GetPrinter twice to find out how much memory is needed for
        ' the DEVMODE structure
        lResult = CInt(GetPrinter(PrinterHandle, 2, IntPtr.Zero, 0, pcbNeeded))

        ' Called with no buffer, GetPrinter only reports the needed size in pcbNeeded. That
        ' size covers the fixed structure plus the strings and DEVMODE its pointers refer to.
        Inf5Ptr = Marshal.AllocHGlobal(pcbNeeded)
        lResult = CInt(GetPrinter(PrinterHandle, 2, Inf5Ptr, pcbNeeded, pcbNeeded))

        ' Convert Win32 Structure into Dot Net Structure so you can edit it.
        PrinterInfo = CType(Marshal.PtrToStructure(Inf5Ptr, GetType(PRINTER_INFO_2)), PRINTER_INFO_2)

        ' Set the duplex property of the Win32 DEVMODE to the integer passed in
        devmode = CType(Marshal.PtrToStructure(PrinterInfo.pDevMode, GetType(structDevMode)), structDevMode)
        ' The DEVMODE is edited in place inside the GetPrinter buffer. dmFields is then
        ' replaced rather than combined, so only the duplex and paper size members are marked
        ' as set.
        devmode.dmDuplex = CType(NewSetting, Short)

        ' This tells the drivers which member of the DEVMODE you will be Changing
        devmode.dmFields = DM_DUPLEX Or DM_PAPERSIZE

        ' Set the paper size to the one passed in
        devmode.dmPaperSize = CType(PaperSize, Short)

        ' Copy array back into the DEVMODE structure, and put that structure back
        ' into the PRINTER_INFO_2 structure
        Marshal.StructureToPtr(devmode, PrinterInfo.pDevMode, True)

        ' This doesn't make the change permanent, -- say that 5 times fast.
        ' Next API Call does that.

        ' 10 = DM_IN_BUFFER | DM_OUT_BUFFER
        lResult = DocumentProperties(IntPtr.Zero, PrinterHandle, _
            PrinterName, PrinterInfo.pDevMode, PrinterInfo.pDevMode, 10)

        ' Save Win32 structure in copy of dot Net Structure via the runtime
        ' Marshaling layer
        NewInfoPtr = Marshal.AllocHGlobal(pcbNeeded)
        ' This copies only the fixed PRINTER_INFO_2 part. Its pointers, pDevMode included,
        ' still point into the Inf5Ptr buffer, so that buffer is freed only after SetPrinter.
        Marshal.StructureToPtr(PrinterInfo, NewInfoPtr, True)

        ' And then update the structure that you retrieved at the beginning
        ' of this procedure with a call to SetPrinter.
        ' Last "0" is no Flags
        lResult = SetPrinter(PrinterHandle, 2, NewInfoPtr, 0)
        Marshal.FreeHGlobal(NewInfoPtr)

        ' Free up the memory you allocated for the printer information
        Marshal.FreeHGlobal(Inf5Ptr)
    End Sub

End Class
