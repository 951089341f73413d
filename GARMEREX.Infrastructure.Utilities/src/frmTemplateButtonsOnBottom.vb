' Base form whose buttons, kept in pnlButtons, are laid out in a centered row. Every resize
' gathers the visible buttons not tagged "Skip", orders them by TabIndex and passes them to
' CenterButtons, which spaces them 8 pixels apart and centers the row in the panel's client width.
' When shown as an MDI child, the form answers WM_GETMINMAXINFO itself, using MinimumSize as the
' smallest tracking size and the combined working area of all screens as the largest.
Partial Public Class frmTemplateButtonsOnBottom


#Region " Windows API "

    ''' <summary>
    ''' Field order and sizes follow the Windows POINT and MINMAXINFO layouts so the message's
    ''' LParam can be read and written back.
    ''' </summary>
    Private Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure

    Private Structure MINMAXINFO
        Dim ptReserved As POINTAPI
        Dim ptMaxSize As POINTAPI
        Dim ptMaxPosition As POINTAPI
        Dim ptMinTrackSize As POINTAPI
        Dim ptMaxTrackSize As POINTAPI
    End Structure

    Private Const WM_GETMINMAXINFO As Integer = &H24

    Private Declare Function GetWindowLong Lib "USER32.DLL" (ByVal hwnd As IntPtr, ByVal nIndex As Integer) As Integer
    Private Const WS_VISIBLE As Int32 = &H10000000
    Private Const GWL_STYLE As Int32 = (-16)

#End Region

#Region " Button constants "

    Private Const mc_nButtonSep As Integer = 8

#End Region

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If IsMdiChild Then
            Select Case m.Msg
                Case WM_GETMINMAXINFO
                    ' The struct is copied out of LParam, changed, and written back with
                    ' StructureToPtr; without the write-back Windows would not see the new limits.
                    Dim lpMinMaxInfo As MINMAXINFO = CType(m.GetLParam(GetType(MINMAXINFO)), MINMAXINFO)
                    lpMinMaxInfo.ptMinTrackSize.x = MinimumSize.Width
                    lpMinMaxInfo.ptMinTrackSize.y = MinimumSize.Height
                    If mScreenAreaInitialised = False Then
                        GetMaxScreenArea()
                    End If
                    lpMinMaxInfo.ptMaxTrackSize.x = mScreenArea.Width
                    lpMinMaxInfo.ptMaxTrackSize.y = mScreenArea.Height
                    System.Runtime.InteropServices.Marshal.StructureToPtr(lpMinMaxInfo, m.LParam, True)
            End Select
        End If

        ' The base form still handles every message, this one included, after the limits are set.
        MyBase.WndProc(m)

    End Sub

#Region " Get Maximum Screen Area "

    Private mScreenArea As Rectangle = New Rectangle()
    Private mScreenAreaInitialised As Boolean = False

    Private Sub GetMaxScreenArea()
        Dim scrn As Screen
        Dim scrns() As Screen = Screen.AllScreens

        ' Starts from the first screen and unions each working area, so the result is the bounding
        ' rectangle of all of them; only its Width and Height are used, and it is computed once
        ' and then cached.
        mScreenArea = scrns(0).WorkingArea

        For Each scrn In scrns
            mScreenArea = Rectangle.Union(mScreenArea, scrn.WorkingArea)
        Next
        mScreenAreaInitialised = True
    End Sub

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region

#Region " Form behaviour and support "

    ' Keeps the buttons centered.
    Protected Overridable Sub FormSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged, MyBase.Resize
        Dim ctrls As New SortedList()
        Dim ctrl As System.Windows.Forms.Control

        ' Rearrange the buttons when the form is resized, using the controls with visible window styles
        For Each ctrl In pnlButtons.Controls
            ' The window style test also counts a button whose own WS_VISIBLE flag is set while
            ' Visible reports False, such as before the form is shown.
            If ctrl.Visible OrElse (GetWindowLong(ctrl.Handle, GWL_STYLE) And WS_VISIBLE) > 0 Then
                If ctrl.Tag Is Nothing OrElse String.Compare(Convert.ToString(ctrl.Tag), "Skip", True) <> 0 Then
                    ' The SortedList orders buttons by TabIndex from left to right; counted
                    ' buttons need distinct TabIndex values, since SortedList.Add throws on a
                    ' duplicate key.
                    ctrls.Add(ctrl.TabIndex, ctrl)
                End If
            End If
        Next
        ' With no buttons this makes an empty array and CenterButtons moves nothing.
        Dim lst(ctrls.Count - 1) As System.Windows.Forms.Control
        ctrls.Values.CopyTo(lst, 0)
        CenterButtons(pnlButtons.ClientSize.Width, lst)

    End Sub

    Private Sub frmTemplateButtonsOnBottom_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GARMEREX.Infrastructure.Utilities.Controls.RightAlignFixLabels(Me)
    End Sub

    ''' <summary>
    ''' Takes the buttons' widths and the separators from the container width, halves what is left
    ''' for the first Left, then steps along: width 300 and two 75-pixel buttons leave 142, so Lefts
    ''' are 71 and 154, with an odd remainder dropped by integer division.
    ''' </summary>
    Private Sub CenterButtons(ByVal nContainerWidth As Integer, ByVal ParamArray objButton() As System.Windows.Forms.Control)

        Const mc_nButtonSep As Integer = 8

        Dim nButtonIdx As Integer
        Dim nUboundIdx As Integer
        Dim bAddSeparator As Boolean

        nUboundIdx = objButton.GetUpperBound(0)

        For nButtonIdx = 0 To nUboundIdx
            'add in seperator,  except for first control
            If bAddSeparator Then
                nContainerWidth = nContainerWidth - mc_nButtonSep
            End If
            bAddSeparator = True
            nContainerWidth = nContainerWidth - objButton(nButtonIdx).Width
        Next

        'divide the excess width in half, and then move the first button this much to allow for a
        'centered presentation
        nContainerWidth = nContainerWidth \ 2

        'reposition button lefts to allow for centered button presentation
        For nButtonIdx = 0 To nUboundIdx
            objButton(nButtonIdx).Left = nContainerWidth
            nContainerWidth = nContainerWidth + objButton(nButtonIdx).Width
            'adjust for the seperator between each button
            nContainerWidth = nContainerWidth + mc_nButtonSep
        Next

    End Sub

#End Region

End Class
