Option Strict On
Option Explicit On 

Module modAPIDeclarations
#Region "API Declarations"
#Region "Form Shift Declarations"
    ''' <summary>
    ''' Style bit to test against what GetWindowLong returns for GWL_STYLE; a nonzero And result
    ''' means the window is shown.
    ''' </summary>
    Public Const WS_VISIBLE As Integer = &H10000000
    Public Const GWL_STYLE As Integer = (-16)

    'API function to bring a specified window into the foreground (activate it)
    Public Declare Function SetForegroundWindow Lib "USER32.DLL" (ByVal hwnd As Integer) As Integer
    'API function to retrieve information about the specified window.
    Public Declare Function GetWindowLong Lib "USER32.DLL" (ByVal hwnd As IntPtr, ByVal nIndex As Integer) As Integer
#End Region
#End Region


End Module
