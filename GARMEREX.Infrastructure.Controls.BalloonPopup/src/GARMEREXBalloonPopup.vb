' Shows a Win32 balloon-style tooltip window next to a WinForms control and keeps it placed there.
' The properties only store settings. Each Show destroys any earlier balloon window, builds a new
' one from the current settings in CreateTool, places it from the parent control's screen
' rectangle and turns on tracking; Hide and the timer turn it off and destroy it. Parent must be
' set before Show, because creation reads its handle. Setting Parent also hooks the containing
' form's Move and Resize events so the balloon follows the control or hides on minimize. The
' nested MessageTool window turns clicks and app deactivation into TooltipClicked, which closes
' the balloon unless cancelled.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Public Class GARMEREXBalloonPopup
    Implements IDisposable


#Region " Fields "

    ''' <summary>
    ''' Each value picks a point on the parent control's screen rectangle in SetBalloonPosition,
    ''' which the stem of the balloon points at. Custom skips the rectangle and sends LeftCustom and
    ''' TopCustom as they stand, so they must be screen coordinates.
    ''' </summary>
    Public Enum BalloonAlignment
        TopLeft
        TopMiddle
        TopRight
        LeftMiddle
        RightMiddle
        BottomLeft
        BottomMiddle
        BottomRight
        Custom         '''''' Call LeftCustom and TopCustom are used
    End Enum

#Region " Events "

    ''' <summary>
    ''' CloseBalloon fires on every HideTool, and ShowTool runs HideTool before creating the window,
    ''' so each Show raises CloseBalloon before ShowBalloon, even when nothing was visible.
    ''' </summary>
    Public Event CloseBalloon(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ShowBalloon(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event TooltipClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

#End Region ''Events

    ''' <summary>
    ''' The numeric value is passed unchanged as wParam of the set-title message, so the numbers
    ''' must stay 0 to 3.
    ''' </summary>
    Enum TooltipIcon
        None = 0
        Info = 1
        Warning = 2
        [Error] = 3
    End Enum

    ''' <summary>
    ''' Created once in the constructor and kept for the object's lifetime; only its native handle
    ''' is created and destroyed on each show and hide, and its DeActivate event drives
    ''' HideFromClick.
    ''' </summary>
    Private WithEvents m_objTool As MessageTool = Nothing

    Private WithEvents m_objParent As Windows.Forms.Control = Nothing
    Private WithEvents m_objTimer As Windows.Forms.Timer
    Private WithEvents m_objForm As Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Filled by CreateTool and kept afterwards, because Display marshals it again for
    ''' TTM_TRACKACTIVATE and FormMoveResizeHandler refreshes its rect when the form moves.
    ''' </summary>
    Private struct_TI As Win32API.TOOLINFO
    Private nMaxWidth As Int32 = 250 ''''''''''''''''''''' Maximum width of the tooltip
    Private nPositionX As Int32
    Private nPositionY As Int32

    Private sz_Text As String
    Private sz_Title As String
    Private sz_TitleIcon As TooltipIcon = TooltipIcon.None

    Private nAlign As BalloonAlignment = BalloonAlignment.TopRight
    Private bAbsolute As Boolean = False
    Private bCenterStem As Boolean = False
    Private bTransparent As Boolean = False
    Private bMoveWithControl As Boolean = True
    ''' <summary>
    ''' Milliseconds before auto-hide; zero or a negative value means no timer is started and the
    ''' balloon stays until Hide or a click.
    ''' </summary>
    Private nTimeVisible As Int32 = Nothing
    Private objColorFore As Color = Color.FromKnownColor(KnownColor.InfoText)
    Private objColorBack As Color = Color.FromKnownColor(KnownColor.Info)
    Private dblOpacity As Double = 1.0

    Private disposed As Boolean = False

#End Region ''Fields

#Region " Properties "


    Public Property Opacity() As Double
        Get
            Return dblOpacity
        End Get
        Set(ByVal Value As Double)
            dblOpacity = Value
        End Set
    End Property

    Public Property ForeColor() As Color
        Get
            Return objColorFore
        End Get
        Set(ByVal Value As Color)
            objColorFore = Value
        End Set
    End Property

    Public Property BackColor() As Color
        Get
            Return objColorBack
        End Get
        Set(ByVal Value As Color)
            objColorBack = Value
        End Set
    End Property

    Public Property MaxWidth() As Int32
        Get
            Return nMaxWidth
        End Get
        Set(ByVal Value As Int32)
            ' Zero and negative widths are ignored. The value is only sent in CreateTool, so a
            ' change shows on the next Show.
            If Value > 0 Then nMaxWidth = Value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return sz_Title
        End Get
        Set(ByVal Value As String)
            sz_Title = Value
        End Set
    End Property

    ''' <summary>
    ''' True whenever the tool window has a native handle, not whether it is drawn on screen.
    ''' </summary>
    Public ReadOnly Property IsVisible() As Boolean
        Get
            Return m_objTool.Visible
        End Get
    End Property

    Public Property TitleIcon() As TooltipIcon
        Get
            Return sz_TitleIcon
        End Get
        Set(ByVal Value As TooltipIcon)
            sz_TitleIcon = Value
        End Set
    End Property

    Public Property Text() As String
        Get
            Return sz_Text
        End Get
        Set(ByVal Value As String)
            sz_Text = Value
        End Set
    End Property

    Public Property TimeDisplay() As Int32
        Get
            Return nTimeVisible
        End Get
        Set(ByVal Value As Int32)
            ' Only a timer already running from Show is touched: zero stops it at once, any other
            ' value restarts its countdown with the new interval. Without a running timer the
            ' value just waits for the next Show.
            nTimeVisible = Value
            If Not m_objTimer Is Nothing Then
                If nTimeVisible = 0 Then
                    KillTimer()
                Else
                    m_objTimer.Interval = nTimeVisible
                End If
            End If
        End Set
    End Property

    Public Property LeftCustom() As Int32
        Get
            Return nPositionX
        End Get
        Set(ByVal Value As Int32)
            nPositionX = Value
        End Set
    End Property

    Public Property TopCustom() As Int32
        Get
            Return nPositionY
        End Get
        Set(ByVal Value As Int32)
            nPositionY = Value
        End Set
    End Property

    Public Property Parent() As Windows.Forms.Control
        Get
            Return m_objParent
        End Get
        Set(ByVal Value As Windows.Forms.Control)
            ' Nothing is ignored, so the parent cannot be cleared through this setter.
            If Not Value Is Nothing Then
                m_objParent = Value
                ' destroy any previous handler
                If Not m_objForm Is Nothing Then
                    ' The old form's handlers come off before m_objForm changes, otherwise the old
                    ' form would keep calling FormMoveResizeHandler.
                    RemoveClosingHandler()
                End If

                ' find the parent form handle
                Dim objParent As Control = m_objParent
                ' Walks up the Parent chain to the first ancestor whose type derives from Form. If
                ' none is found, m_objForm keeps its earlier value and no handlers are added.
                Do While Not objParent Is Nothing
                    With objParent
                        If .GetType().IsSubclassOf(GetType(Windows.Forms.Form)) Then
                            Exit Do
                        End If
                    End With
                    objParent = objParent.Parent
                Loop

                If Not objParent Is Nothing Then
                    m_objForm = CType(objParent, Windows.Forms.Form)
                    ' add handler to move and resize object for closing
                    AddHandler m_objForm.Move, AddressOf FormMoveResizeHandler
                    AddHandler m_objForm.Resize, AddressOf FormMoveResizeHandler
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' A new timer is made on each Show with a positive TimeDisplay; its Tick calls Hide, which
    ''' clears the field.
    ''' </summary>
    Public Sub Show()
        ShowTool()
        If nTimeVisible > 0 Then
            m_objTimer = New Windows.Forms.Timer
            m_objTimer.Interval = nTimeVisible
            m_objTimer.Enabled = True
        End If
    End Sub

    Public Property Align() As BalloonAlignment
        Get
            Return nAlign
        End Get
        Set(ByVal Value As BalloonAlignment)
            nAlign = Value
        End Set
    End Property

    Public Property UseAbsolutePositioning() As Boolean
        Get
            Return bAbsolute
        End Get
        Set(ByVal Value As Boolean)
            bAbsolute = Value
        End Set
    End Property

    Public Property CenterStem() As Boolean
        Get
            Return bCenterStem
        End Get
        Set(ByVal Value As Boolean)
            bCenterStem = Value
        End Set
    End Property

    Public Property Transparent() As Boolean
        Get
            Return bTransparent
        End Get
        Set(ByVal Value As Boolean)
            bTransparent = Value
        End Set
    End Property

    Public Property MoveWithControl() As Boolean
        Get
            Return bMoveWithControl
        End Get
        Set(ByVal Value As Boolean)
            bMoveWithControl = Value
        End Set
    End Property

    ''' <summary>
    ''' The timer is stopped first so a pending Tick cannot call Hide a second time.
    ''' </summary>
    Public Sub Hide()
        KillTimer()
        HideTool()
    End Sub

#End Region ''Properties

#Region " Constructors/Destructors "

    Public Sub New()
        m_objTool = New MessageTool()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Hides the balloon and unhooks the form whether called from Dispose or otherwise; the
    ''' disposed flag makes repeated calls do nothing.
    ''' </summary>
    Private Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then
            End If

            Me.Hide()
            Me.RemoveClosingHandler()
            m_objForm = Nothing
            m_objParent = Nothing
        End If
        Me.disposed = True
    End Sub

#End Region 'Constructors

#Region " Methods "

    Private Sub SetToolTipBackColor()
        Const TTM_SETTIPBKCOLOR As Int32 = &H413
        ' FromArgb with only R, G and B drops the alpha, and ToWin32 gives a COLORREF laid out as
        ' 0x00BBGGRR, which is the form the tooltip message takes in wParam.
        Dim nColor As Int32 = ColorTranslator.ToWin32(Color.FromArgb(objColorBack.R, objColorBack.G, objColorBack.B))
        Win32API.SendMessage(m_objTool.Handle, TTM_SETTIPBKCOLOR, nColor, Nothing)
    End Sub

    Private Sub SetToolTipForeColor()
        Const TTM_SETTIPTEXTCOLOR As Int32 = &H414
        Dim nColor As Int32 = ColorTranslator.ToWin32(Color.FromArgb(objColorFore.R, objColorFore.G, objColorFore.B))
        Win32API.SendMessage(m_objTool.Handle, TTM_SETTIPTEXTCOLOR, nColor, Nothing)
    End Sub

    Private Sub SetOpacity()
        Const LWA_ALPHA As Integer = &H2
        Const GWL_EXSTYLE As Integer = (-20)
        Const WS_EX_LAYERED As Integer = &H80000

        ' Platform 2 is Win32NT in the PlatformID enumeration and major version 5 or later is
        ' where layered windows exist; other systems always get a fully opaque balloon.
        If Environment.OSVersion.Platform = 2 And Environment.OSVersion.Version.Major >= 5 Then
            ' Window Layering is only supported on Windows Win 2000 and later
            If dblOpacity < 1.0 Then
                ' change window attributes to layered if not already
                Win32API.SetWindowLong(m_objTool.Handle, GWL_EXSTYLE, Win32API.GetWindowLong(m_objTool.Handle, GWL_EXSTYLE) _
                    Or WS_EX_LAYERED)
                ' Clamped to 0 to 1 before scaling, so Opacity 0.5 gives 255 * 0.5 = 127.5, which
                ' CByte rounds to an alpha of 128. Any value of 1.0 or more never reaches here and
                ' leaves the window unlayered.
                Dim dblValue As Double = dblOpacity
                If dblValue < 0 Then
                    dblValue = 0
                ElseIf dblValue > 1 Then
                    dblValue = 1
                Else
                    dblValue = dblOpacity
                End If
                ' set the opacity of the window
                Win32API.SetLayeredWindowAttributes(m_objTool.Handle, 0, CByte(255 * dblValue), LWA_ALPHA)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the native tooltip from the current settings in a fixed order: create the window, add
    ''' the tool, set width, colors, opacity and title, then place it. Called only from ShowTool,
    ''' after HideTool has released any earlier handle.
    ''' </summary>
    Private Sub CreateTool()
        Const TTM_SETMAXTIPWIDTH As Int32 = &H418          '''''' Sets the maximum width of the Tooltip
        Const TTM_ADDTOOL As Int32 = &H404                 '''''' Add a tool
        Const TTM_SETTITLE As Int32 = &H420                '''''' Set the Tooltip title
        Const TTM_SETTITLEW As Int32 = &H421               ''TTM_SETTITLEW is defined for Win2k and later

        ' TTF_TRACK makes the balloon appear where TTM_TRACKPOSITION says instead of following the
        ' mouse, and TTF_IDISHWND makes uId a window handle rather than a numeric id.
        Const Flags As Int32 = Win32API.TTF_TRACK Or Win32API.TTF_IDISHWND Or Win32API.TTF_SUBCLASS
        Dim nAddress As IntPtr
        Dim nTextAddress As IntPtr
        Dim nMSG As Int32

        Dim tc As New CreateParams()
        tc.ClassName = Win32API.TOOLTIPS_CLASS
        tc.Caption = String.Empty                 ' Mono's window system makes no window without a caption
        tc.Style = Win32API.WS_POPUP Or Win32API.TTS_BALLOON Or Win32API.TTS_ALWAYSTIP Or Win32API.TTS_NOPREFIX _
            Or Win32API.TTS_NOANIMATE Or Win32API.TTS_CLOSE
        m_objTool.CreateHandle(tc)               '''''' Create the Tooltip

        '''''' Set up the information about the text
        ' This API expects a pointer to the tool_Info struct, but there's a
        ' problem with marshaling: If you create an instance of a structure,
        ' the instance can be marshaled directly, and not by pointer, so
        ' the default marshaling fails. This means we have to do the marshaling
        ' manually by using AllocHGlobal() and then a StructureToPtr() to marshal
        ' into the newly allocated memory. We then use the resulting pointer for
        ' the call to the API. Before exiting this sub ensure you call FreeHGlobal(nAddress)

        struct_TI = New Win32API.TOOLINFO

        ' cbSize must hold the marshaled size of the structure, which the control reads to learn
        ' which TOOLINFO layout it was given.
        struct_TI.cbSize = Marshal.SizeOf(struct_TI)
        struct_TI.uFlags = Flags Or Win32API.TTF_PARSELINKS
        If bAbsolute = True Then
            struct_TI.uFlags = struct_TI.uFlags Or Win32API.TTF_ABSOLUTE
        End If
        If bCenterStem = True Then
            struct_TI.uFlags = struct_TI.uFlags Or Win32API.TTF_CENTERTIP
        End If
        If bTransparent = True Then
            struct_TI.uFlags = struct_TI.uFlags Or Win32API.TTF_TRANSPARENT
        End If
        struct_TI.uId = m_objTool.Handle                  '''''''''''''''''''''' The handle of the window that the tooltip belongs to
        struct_TI.lpszText = sz_Text                      '''''''''''''''''''''' The text of the tootip
        struct_TI.hwnd = m_objParent.Handle               '''''''''''''''''''''' Windows assosiated with the tooltip

        ' GetClientRect gives left and top as 0 and right and bottom as width and height.
        ' ClientToScreen then reads only the first two fields as a point, so afterwards left and
        ' top are screen coordinates while right and bottom still hold width and height.
        Win32API.GetClientRect(m_objParent.Handle, struct_TI.rect)
        ' GetClientRect returns the control's upper-left corner as 0,0, which won't work for ClientToScreen
        Win32API.ClientToScreen(m_objParent.Handle, struct_TI.rect)

        ' Raises the balloon above all windows without moving, sizing or activating it, so focus
        ' stays on the form.
        Win32API.SetWindowPos(m_objTool.Handle, Win32API.HWND_TOPMOST, 0, 0, 0, 0, Win32API.SWP_NOACTIVATE Or Win32API.SWP_NOSIZE Or Win32API.SWP_NOMOVE)

        nAddress = Marshal.AllocHGlobal(Marshal.SizeOf(struct_TI)) ' allocate the structure in unmanaged memory
        Marshal.StructureToPtr(struct_TI, nAddress, False)

        ' TTM_ADDTOOL takes the TOOLINFO by pointer in lParam, so it is passed through the
        ' unmanaged copy made just above.
        Win32API.SendMessage(m_objTool.Handle, TTM_ADDTOOL, Nothing, nAddress)

        ' must unmarshal back into the structure
        struct_TI = Marshal.PtrToStructure(nAddress, GetType(Win32API.TOOLINFO))

        '''''' Set the maximum width of the tooltip.
        '''''' If the text is to long the Tooltip will insert line breaks

        Win32API.SendMessage(m_objTool.Handle, TTM_SETMAXTIPWIDTH, Nothing, New IntPtr(nMaxWidth))

        ' Set tooltip properties.
        SetToolTipBackColor()
        SetToolTipForeColor()
        SetOpacity()

        '''''' Set the Title and Icon
        nTextAddress = Marshal.StringToHGlobalAuto(sz_Title)

        nMSG = TTM_SETTITLEW

        ' Platform 1 is Win32Windows, where only the ANSI title message exists;
        ' StringToHGlobalAuto also yields ANSI text there and Unicode elsewhere, so string and
        ' message stay matched.
        If Environment.OSVersion.Platform = 1 Then nMSG = TTM_SETTITLE

        ' wParam carries the icon number and lParam the title string.
        Win32API.SendMessage(m_objTool.Handle, nMSG, CInt(sz_TitleIcon), nTextAddress)

        SetBalloonPosition(struct_TI.rect)

        ' Both buffers are freed only after the last message that reads them has been sent.
        Marshal.FreeHGlobal(nAddress)                     '''''' We MUST free this pointer
        Marshal.FreeHGlobal(nTextAddress)                 '''''' We MUST free this pointer
    End Sub

    ''' <summary>
    ''' Because rect holds screen left/top plus width/height, the middle is left + width \ 2. With a
    ''' 200 x 40 control at screen (100, 300), TopMiddle gives (200, 300) and BottomRight gives
    ''' (300, 340).
    ''' </summary>
    Private Sub SetBalloonPosition(ByVal rect As Win32API.RECT)
        Dim nY As Int32 = Nothing
        Dim nX As Int32 = Nothing
        Select Case nAlign
            Case BalloonAlignment.TopLeft
                nX = (rect.left)
                nY = rect.top
            Case BalloonAlignment.TopMiddle
                nX = (rect.left + (rect.right \ 2))
                nY = rect.top
            Case BalloonAlignment.TopRight
                nX = (rect.left + rect.right)
                nY = rect.top
            Case BalloonAlignment.LeftMiddle
                nX = (rect.left)
                nY = (rect.top + (rect.bottom \ 2))
            Case BalloonAlignment.RightMiddle
                nX = (rect.left + rect.right)
                nY = (rect.top + (rect.bottom \ 2))
            Case BalloonAlignment.BottomLeft
                nX = (rect.left)
                nY = (rect.top + rect.bottom)
            Case BalloonAlignment.BottomMiddle
                nX = (rect.left + (rect.right \ 2))
                nY = (rect.top + rect.bottom)
            Case BalloonAlignment.BottomRight
                nX = (rect.left + rect.right)
                nY = (rect.top + rect.bottom)
            Case BalloonAlignment.Custom
                nX = nPositionX
                nY = nPositionY
        End Select

        ' The point travels packed into lParam with x in the low word and y in the high word.
        Dim nPoint As Int32 = MAKELONG(nX, nY)
        Dim tPointer As IntPtr = New IntPtr(nPoint)
        Win32API.SendMessage(m_objTool.Handle, Win32API.TTM_TRACKPOSITION, Nothing, tPointer)
    End Sub

    ''' <summary>
    ''' VB passes True as -1 and False as 0 for show; the control treats any nonzero value as
    ''' activate and zero as deactivate.
    ''' </summary>
    Private Sub Display(ByVal show As Int32)
        Dim nAddress As IntPtr = Marshal.AllocHGlobal(Marshal.SizeOf(struct_TI))
        Dim count As Integer = Nothing
        Dim res As Boolean = Nothing
        ' Makes at most three attempts to copy struct_TI into unmanaged memory before the message
        ' is sent.
        Do Until (res = True OrElse count = 3)
            Try
                Marshal.StructureToPtr(struct_TI, nAddress, False)
                res = True
            Catch ex As Exception
                count += 1
                If count = 0 Then Throw ex
            End Try
        Loop

        ' The pointer is freed right after the synchronous SendMessage returns, so it only has to
        ' live for the call.
        Win32API.SendMessage(m_objTool.Handle, Win32API.TTM_TRACKACTIVATE, show, nAddress)
        Marshal.FreeHGlobal(nAddress)
    End Sub

    Private Sub KillTimer()
        If Not m_objTimer Is Nothing Then
            m_objTimer.Enabled = False
            m_objTimer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' loWord is masked to 16 bits so a negative x does not spill into y. With x = 200 and y = 300
    ''' this gives 300 * 65536 + 200 = 19661000.
    ''' </summary>
    Private Function MAKELONG(ByVal loWord As Int32, ByVal hiWord As Int32) As Int32
        Return hiWord << 16 Or (loWord And &HFFFF)
    End Function

#Region " Show/Hide the Tooltip "

    ''' <summary>
    ''' Runs on every Show as well as on Hide, so it must cope with a window that was never created.
    ''' </summary>
    Private Sub HideTool()
        '''''' Hide the Tooltip
        Display(False)
        Try
            m_objTool.DestroyHandle()
        Catch ex As InvalidCastException          ' Mono destroys only a control's window: the handle is let go
            m_objTool.ReleaseHandle()
        End Try
        RaiseEvent CloseBalloon(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Hiding first means a second Show rebuilds the balloon from current settings instead of
    ''' stacking another window.
    ''' </summary>
    Private Sub ShowTool()
        '''''' Show the Tooltip
        HideTool()
        CreateTool()
        Display(True)
        RaiseEvent ShowBalloon(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Handlers of TooltipClicked can set Cancel to keep the balloon open after a click or after
    ''' the app loses activation.
    ''' </summary>
    Private Sub HideFromClick() Handles m_objTool.DeActivate
        Dim e As New System.ComponentModel.CancelEventArgs
        RaiseEvent TooltipClicked(Me, e)
        If Not e.Cancel Then
            Hide()
        End If
    End Sub

#End Region ''Show/Hide Balloon

    ''' <summary>
    ''' Uses the same delegate target as AddHandler in Parent, which is what lets RemoveHandler find
    ''' and drop them.
    ''' </summary>
    Private Sub RemoveClosingHandler()
        If Not m_objForm Is Nothing Then
            RemoveHandler m_objForm.Move, AddressOf FormMoveResizeHandler
            RemoveHandler m_objForm.Resize, AddressOf FormMoveResizeHandler
        End If
    End Sub

    ''' <summary>
    ''' Only acts while a handle exists. Minimizing the form hides the balloon; otherwise, with
    ''' MoveWithControl set, the parent's screen rectangle is read again the same way as in
    ''' CreateTool and the balloon is moved there.
    ''' </summary>
    Private Sub FormMoveResizeHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not m_objTool Is Nothing AndAlso m_objTool.Visible Then
            If m_objForm.WindowState = FormWindowState.Minimized Then
                Hide()
            ElseIf bMoveWithControl Then
                Win32API.GetClientRect(m_objParent.Handle, struct_TI.rect)
                Win32API.ClientToScreen(m_objParent.Handle, struct_TI.rect)
                SetBalloonPosition(struct_TI.rect)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The timer is turned off first so a further Tick cannot arrive while Hide is running.
    ''' </summary>
    Private Sub m_objTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objTimer.Tick
        m_objTimer.Enabled = False
        Hide()
    End Sub

#End Region ''Methods

#Region " Balloon Window "

    ''' <summary>
    ''' Owns the native tooltip handle and listens to its messages, turning them into the single
    ''' DeActivate event.
    ''' </summary>
    Private Class MessageTool
        Inherits System.Windows.Forms.NativeWindow

        Public Event DeActivate()

        Const WM_LBUTTONDOWN As Int32 = &H201   ''''''''''''''''''' Constant for Left mouse click
        Const WM_ACTIVATEAPP As Int32 = &H1C    ''''''''''''''''''' Constant for Activate and Deactivate
        Const WS_VISIBLE As Int32 = &H10000000  ''''''''''''''''''' Constant for visible window

        Public ReadOnly Property Visible() As Boolean
            Get
                ' Only checks for a native handle; WS_VISIBLE is not consulted.
                Return (Not (MyBase.Handle = System.IntPtr.Zero))
            End Get
        End Property

        ''' <summary>
        ''' Finally makes sure default processing still runs even when a DeActivate handler throws.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            Try
                Select Case m.Msg
                    Case WM_LBUTTONDOWN               ''''''''''''' When the user clicks inside the tooltip
                        RaiseEvent DeActivate()
                    Case WM_ACTIVATEAPP               ''''''''''''' When the Application is activated or deactivated
                        Dim i As IntPtr = m.WParam
                        ' WM_ACTIVATEAPP carries zero in wParam when the application is losing
                        ' activation, so only that case closes the balloon.
                        If i.ToInt32 = False Then
                            RaiseEvent DeActivate()
                        End If
                End Select
            Finally
                MyBase.WndProc(m)
            End Try
        End Sub
    End Class

#End Region ''Tooltip Window

#Region " Win32 API "

    ''' <summary>
    ''' Holds the Win32 constants, structures and user32 entry points used to drive the tooltip
    ''' control.
    ''' </summary>
    Private Class Win32API

        Public Const TOOLTIPS_CLASS As String = "tooltips_class32"
        Public Const WS_POPUP As Int32 = &H80000000
        Public Const WM_USER As Int32 = &H400
        Public Shared ReadOnly HWND_TOPMOST As IntPtr = New IntPtr(-1)
        Public Const SWP_NOSIZE As Int32 = &H1
        Public Const SWP_NOMOVE As Int32 = &H2
        Public Const SWP_NOACTIVATE As Int32 = &H10
        Public Const SWP_NOZORDER As Int32 = &H4
        Public Const LWA_ALPHA As Int32 = &H2
        Public Const GWL_EXSTYLE As Int32 = (-20)
        Public Const WS_EX_LAYERED As Int32 = &H80000
        Public Const WS_BORDER As Int32 = &H800000
        Public Const TTM_UPDATETIPTEXT As Int32 = WM_USER + 12
        Public Const TTM_SETTIPBKCOLOR As Int32 = WM_USER + 19
        Public Const TTM_SETTIPTEXTCOLOR As Int32 = WM_USER + 20
        Public Const TTS_ALWAYSTIP As Int32 = &H1
        Public Const TTS_NOPREFIX As Int32 = &H2
        Public Const TTS_NOANIMATE As Int32 = &H10
        Public Const TTS_NOFADE As Int32 = &H20
        Public Const TTS_BALLOON As Int32 = &H40
        Public Const TTS_CLOSE As Int32 = &H80
        Public Const TTM_TRACKPOSITION As Int32 = (WM_USER + 18) '''''' Move Tooltip
        Public Const TTM_SETMAXTIPWIDTH As Int32 = (WM_USER + 24) '''''' Sets the maximum width of the Tooltip
        Public Const TTM_TRACKACTIVATE As Int32 = (WM_USER + 17) '''''' Activate and deactivate the tracking position of a tooltip
        Public Const TTM_ADDTOOL As Int32 = (WM_USER + 4)
        Public Const TTM_SETTITLEA As Int32 = (WM_USER + 32)
        Public Const TTM_SETTITLEW As Int32 = (WM_USER + 33)  ''IE5 and win2k only
        Public Const TTF_IDISHWND As Int32 = &H1
        Public Const TTF_SUBCLASS As Int32 = &H10
        Public Const TTF_TRACK As Int32 = (&H20)
        Public Const TTF_ABSOLUTE As Int32 = &H80
        Public Const TTF_TRANSPARENT As Int32 = &H100
        Public Const TTF_CENTERTIP As Int32 = &H2
        Public Const TTF_PARSELINKS As Int32 = &H1000
        ''' <summary>
        ''' Field order and types must match the native TOOLINFO layout, because StructureToPtr and
        ''' PtrToStructure copy it field by field.
        ''' </summary>
        Public Structure TOOLINFO               '''''''''''''''''''' Structure holding the tooltip information
            Dim cbSize As Int32                 '''''' The size of this structure
            Dim uFlags As Int32                 '''''' Flags indicating how the tooltip should act
            Dim hwnd As IntPtr                  '''''' The parent windows handle
            Dim uId As IntPtr                   '''''' Type dependant ID
            Dim rect As RECT
            Dim hinst As IntPtr                 '''''' Window handle where string resources are
            Dim lpszText As String
            Dim lParam As UInt32                '''''' Application defined data
        End Structure

        ''' <summary>
        ''' Same field order as the native RECT, so it can be passed ByRef straight to user32.
        ''' </summary>
        Public Structure RECT                   '''''''''''''''''''' RECT structure
            Dim left As Int32
            Dim top As Int32
            Dim right As Int32
            Dim bottom As Int32
        End Structure

        Public Declare Function SetWindowPos Lib "User32" Alias "SetWindowPos" (ByVal hWnd As IntPtr, _
            ByVal hWndInsertAfter As IntPtr, ByVal X As Int32, ByVal Y As Int32, ByVal cx As Int32, _
            ByVal cy As Int32, ByVal uFlags As Int32) As Int32

        Public Declare Function GetClientRect Lib "User32" Alias "GetClientRect" (ByVal hWnd As IntPtr, _
            ByRef lpRect As RECT) As Int32

        ''' <summary>
        ''' Declared with RECT although the native function takes a POINT; only left and top are
        ''' read and written, which SetBalloonPosition depends on.
        ''' </summary>
        Public Declare Function ClientToScreen Lib "User32" Alias "ClientToScreen" (ByVal hWnd As IntPtr, _
            ByRef lpRect As RECT) As Int32

        Public Declare Function SendMessage Lib "User32" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal Msg As Int32, _
            ByVal wParam As Int32, ByVal lParam As IntPtr) As Int32  '''''''''ANSI VS Unicode Characters

        Public Declare Function GetWindowLong Lib "User32" Alias "GetWindowLongA" (ByVal hWnd As IntPtr, _
            ByVal nIndex As Int32) As Int32

        Public Declare Function SetWindowLong Lib "User32" Alias "SetWindowLongA" (ByVal hWnd As IntPtr, _
            ByVal nIndex As Int32, ByVal dwNewLong As Int32) As Int32

        Public Declare Function SetLayeredWindowAttributes Lib "User32" (ByVal hWnd As IntPtr, _
            ByVal crKey As Int32, ByVal bAlpha As Byte, ByVal dwFlags As Int32) As Int32

    End Class

#End Region ''Win32 API

End Class
