' Provides text boxes that roll back any edit that leaves invalid text, and a status bar that
' draws a percentage bar inside one of its panels. Each box derives from GARMEREXTextbox, which
' selects all of its text on entry. In TextChanged the derived boxes check the new text and, when
' it fails, restore the last accepted text kept in m_szPrevText and put the caret back.
' GARMEREXProgressStatusBar routes owner-draw requests for GARMEREXProgressPanel to the panel's
' DrawScreen, and each panel setter refreshes the parent bar to trigger that route.
Imports System.Globalization
Imports System.Threading

Imports System.ComponentModel


Public Class GARMEREXTextboxNumeric
  Inherits GARMEREXTextbox

  Private m_szPrevText As String

  Private m_bNegative As Boolean
  Private m_bDecimal As Boolean

  Private m_szFormat As String

  ''' <summary>
  ''' This is captured once, from the UI culture of the thread that first uses the class, and it
  ''' supplies the separator and signs for every check.
  ''' </summary>
  Private Shared m_objNFI As NumberFormatInfo = Thread.CurrentThread.CurrentUICulture.NumberFormat

  Public Sub New()

    MyBase.New()

  End Sub

  Public Property Format() As String
  Get

    Return m_szFormat

  End Get
  Set(ByVal Value As String)

    m_szFormat = Value
    ApplyFormat()

  End Set
  End Property

  Public Property AllowNegative() As Boolean
  Get

    Return m_bNegative

  End Get
  Set(ByVal Value As Boolean)

    m_bNegative = Value

  End Set
  End Property

  Public Property AllowDecimal() As Boolean
  Get

    Return m_bDecimal

  End Get
  Set(ByVal Value As Boolean)

    m_bDecimal = Value

  End Set
  End Property

  Private Sub ApplyFormat()

  End Sub

  ''' <summary>
  ''' Text is accepted if it parses as a Double under a style built from AllowNegative and
  ''' AllowDecimal. It is also accepted if it equals an entry of szPasses, such as a lone minus
  ''' sign, a lone separator or an empty box, which do not parse but must be allowed while typing.
  ''' </summary>
  Private Sub GARMEREXTextboxNumeric_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged

    Dim decTest As Double
    Dim nsStyle As NumberStyles
    Dim szPasses As String()

    Select Case True
    Case m_bNegative And m_bDecimal

      szPasses = New String() {m_objNFI.NumberDecimalSeparator, m_objNFI.NegativeSign, ""}
      ' Float also admits surrounding white space and an exponent, so text such as "1e3" is kept.
      nsStyle = NumberStyles.Float

    Case m_bNegative And Not m_bDecimal

      szPasses = New String() {m_objNFI.NegativeSign, ""}
      nsStyle = NumberStyles.Integer

    Case Not m_bNegative And m_bDecimal

      szPasses = New String() {m_objNFI.NumberDecimalSeparator, ""}
      ' Removing AllowLeadingSign keeps decimals and exponents but makes "-1" fail to parse.
      nsStyle = NumberStyles.Float And Not NumberStyles.AllowLeadingSign

    Case Not m_bNegative And Not m_bDecimal

      ' None admits digits only: "42" is kept, while "4.2" and "-4" are rolled back.
      nsStyle = NumberStyles.None
      szPasses = New String() {""}

    End Select

    If Double.TryParse(Me.Text, nsStyle, m_objNFI, decTest) Then

      Me.m_szPrevText = Me.Text

    Else

      If Array.IndexOf(szPasses, Me.Text) = -1 Then

        Dim nPrevSelStart As Integer = SelectionStart
        ' Setting Text raises TextChanged again, and the earlier text passes, so this goes one
        ' level deep. The caret was read after the rejected character went in and is put back at
        ' that position.
        Me.Text = Me.m_szPrevText
        If nPrevSelStart >= 0 Then
          SelectionStart = nPrevSelStart
        Else
          SelectionStart = 0
        End If

      Else

        Me.m_szPrevText = Me.Text

      End If

    End If

  End Sub

  Private Sub GARMEREXTextboxNumeric_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Validated

    ApplyFormat()

  End Sub
End Class

Public Class GARMEREXTextboxHI
  Inherits GARMEREXTextbox

  Private Shared m_objNFI As NumberFormatInfo = Thread.CurrentThread.CurrentUICulture.NumberFormat
  Private Const mc_szNoIndex As String = "NH"
  ''' <summary>
  ''' Value returns this whenever the text is not numeric, including "NH" and an empty box.
  ''' </summary>
  Private Const mc_decNoIndex As Decimal = 999
  Private Const mc_decIndexMax As Decimal = 99.8D
  Private Const mc_decIndexMin As Decimal = -9.9D

  Private m_szPrevText As String

  Public Sub New()

    MyBase.New()

  End Sub

  Private Sub GARMEREXTextboxHI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged

    Dim bValidate As Boolean
    Dim decHI As Double
    Dim nsStyle As NumberStyles = NumberStyles.Number
    Dim szPasses As String() = New String() {m_objNFI.PositiveSign, ""} 'allows first +, backspace
    If Double.TryParse(Me.Text, nsStyle, m_objNFI, decHI) Then
      'change number to negative for testing range:
      If Me.Text.Substring(0, 1) = m_objNFI.PositiveSign Then decHI *= -1
      ' A leading plus sign counts as negative here. "+5" is tested as -5 and passes, "+12"
      ' becomes -12, below -9.9, and fails, and "99.9" fails the upper bound. With a separator, at
      ' most one character may follow it: "12.3" gives 4 - 2 = 2 and passes, while "12.34" gives 3
      ' and fails.
      If decHI > mc_decIndexMax OrElse decHI < mc_decIndexMin Then
        'out of range
        bValidate = False
      ElseIf Me.Text.IndexOf(m_objNFI.NumberDecimalSeparator) = -1 Then
        'no decimal
        bValidate = True
      Else
        'has decimal, make sure only 1 number after it:
        bValidate = ((Me.Text.Length - Me.Text.IndexOf(m_objNFI.NumberDecimalSeparator)) <= 2)
      End If
    Else
      ' A lone plus sign or an empty box does not parse but is let through so entry can begin.
      If Array.IndexOf(szPasses, Me.Text) = -1 Then
        'text is not a valid hi number check to see if they are typing "No Index"
        If Me.Text.Length <= 2 Then 'Not comparing the whole string, limit usercomparison to what they have typed so far
          ' For example, "n", "N" and "nH" pass, while "x" fails, and any unparsable text longer
          ' than two characters, "NHX" included, is rolled back.
          bValidate = (String.Compare(Me.Text, mc_szNoIndex.Substring(0, Me.Text.Length), True) = 0)
        ElseIf Me.Text IsNot Nothing AndAlso Me.Text.Length > 0 Then
          'partial match
          bValidate = False
        Else
          'user deleted all text
          bValidate = True
        End If
      Else
        'backspace char or +
        bValidate = True
      End If
    End If
    If bValidate Then
      Me.m_szPrevText = Me.Text
    Else
      'Skip the user's backspace input by cacheing the SelectionStart before it's reset:
      Dim nPrevSelStart As Integer = Me.SelectionStart
      Me.Text = Me.m_szPrevText
      Me.SelectionStart = IIf(nPrevSelStart >= 0, nPrevSelStart, 0)
    End If
  End Sub

  <RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
  Public Overrides Property Text() As String
    Get
      Return MyBase.Text
    End Get
    Set(ByVal Value As String)
      MyBase.Text = Value
    End Set
  End Property

  <System.ComponentModel.DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
  System.ComponentModel.Browsable(False), _
  RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
  Public Property Value() As Decimal
    Get

      ' IsNumeric and CDec use the thread's current culture rather than m_objNFI. A leading plus
      ' sign makes the result negative, so "+2.5" reads as -2.5.
      If IsNumeric(MyBase.Text) Then
        Value = CDec(MyBase.Text)
        'Convert values with positive sign to negative:
        If MyBase.Text.Substring(0, 1) = m_objNFI.PositiveSign Then Value *= -1
      Else
        Value = mc_decNoIndex
      End If

    End Get
    Set(ByVal Value As Decimal)
      ' Values outside the range, including the 999 read back for "NH", are written as "NH". In
      ' range, the three format sections give "12.3" for 12.3, "+2.5" for -2.5 because the
      ' negative section has no minus, and "0" for zero, which the getter reads back to the same
      ' numbers.
      If Value > mc_decIndexMax Or Value < mc_decIndexMin Then
        MyBase.Text = mc_szNoIndex
      Else
        MyBase.Text = Value.ToString("0.0;+0.0;0")
      End If
    End Set
  End Property

End Class

''' <summary>
''' While AllowSelectAll is on, which is the default, entering the box selects all of its text, so
''' typing replaces it.
''' </summary>
Public Class GARMEREXTextbox
  Inherits TextBox

  Private m_bSelectAll As Boolean

  Public Sub New()

    MyBase.New()
    Me.m_bSelectAll = True

  End Sub

  Private Sub GARMEREXTextbox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter

    If m_bSelectAll Then

      MyBase.SelectionStart = 0
      If MyBase.Text Is Nothing Then
        MyBase.SelectionLength = 0
      Else
        MyBase.SelectionLength = MyBase.Text.Length
      End If

    End If

  End Sub

  Public Property AllowSelectAll() As Boolean
  Get

    Return m_bSelectAll

  End Get
  Set(ByVal Value As Boolean)

    m_bSelectAll = Value

  End Set
  End Property

End Class

Public Class GARMEREXProgressStatusBar
  Inherits System.Windows.Forms.StatusBar

  Public Sub New()

    Me.SizingGrip = False
    Me.ShowPanels = True

  End Sub

  ''' <summary>
  ''' Progress panels are drawn here with the bar's Graphics and the panel's bounds; any other panel
  ''' goes to the base method, which raises DrawItem.
  ''' </summary>
  Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.StatusBarDrawItemEventArgs)

    If TypeOf e.Panel Is GARMEREXProgressPanel Then

      DirectCast(e.Panel, GARMEREXProgressPanel).DrawScreen(e.Graphics, e.Bounds)

    Else

      MyBase.OnDrawItem(e)

    End If

  End Sub
  
End Class

Public Class GARMEREXProgressPanel
  Inherits System.Windows.Forms.StatusBarPanel

#Region " Member Variables "

  Private m_bShowValue As Boolean = True
  Private m_nValue As Integer = 0
  Private m_nValueAlign As ContentAlignment = ContentAlignment.MiddleCenter

  Private m_objBarForeColor As Color = Color.White
  Private m_objBarBackColor As Color = Color.Blue

#End Region ' Member Variables

#Region " Constructor / Destructor "

  Public Sub New()

    ' OwnerDraw makes the status bar call OnDrawItem for this panel, which is how DrawScreen gets
    ' called.
    Me.Style = StatusBarPanelStyle.OwnerDraw

  End Sub

#End Region ' Constructor / Destructor

#Region " Methods "

  ''' <summary>
  ''' Paints only within objBounds and takes its clear colour and font from Parent.
  ''' </summary>
  Friend Sub DrawScreen(ByVal objGraphics As Graphics, ByVal objBounds As Rectangle)

    ' Only the panel is cleared: Mono hands owner-drawn panels the whole status bar's Graphics,
    ' which Clear would wipe along with the other panels' text.
    Dim objClearBrush As New SolidBrush(Me.Parent.BackColor)
    objGraphics.FillRectangle(objClearBrush, objBounds)
    objClearBrush.Dispose()

    Dim nDemarc As Integer
    Dim nLeft As Integer = objBounds.Left

    nDemarc = objBounds.Width
    ' Example: a 200-pixel panel at Value 37 fills 37 * 200 / 100 = 74 pixels from the panel's
    ' left edge.
    nDemarc = CInt(Me.m_nValue * nDemarc / 100)
   
    Dim objBrush As SolidBrush
    Dim objBoundsF As RectangleF
    Dim m_objStringFormat As StringFormat
    Dim szText As String

    objBrush = New SolidBrush(m_objBarBackColor)
    objGraphics.FillRectangle(objBrush, nLeft, objBounds.Top, nDemarc, objBounds.Height)

    ' The colour switch at 50 matches GARMEREXProgressBar, and the percentage box covers the whole
    ' panel.
    If Me.m_bShowValue AndAlso Me.m_nValue > 0 Then

      If m_nValue <= 50 Then

        'Make the Foreground color also the Background color - makes % look like it's not there:
        objBrush.Color = m_objBarBackColor

      Else

        objBrush.Color = m_objBarForeColor

      End If

      m_objStringFormat = New StringFormat()

      szText = Me.m_nValue & "%"
      objBoundsF = New RectangleF(nLeft, objBounds.Top, objBounds.Width, objBounds.Height)

      With m_objStringFormat

        Select Case Me.m_nValueAlign

          Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter

            .Alignment = StringAlignment.Center

          Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft

            .Alignment = StringAlignment.Near

          Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight

            .Alignment = StringAlignment.Far

        End Select

        Select Case Me.m_nValueAlign

          Case ContentAlignment.TopCenter, ContentAlignment.TopLeft, ContentAlignment.TopRight

            .LineAlignment = StringAlignment.Near

          Case ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight

            .LineAlignment = StringAlignment.Center

          Case ContentAlignment.BottomCenter, ContentAlignment.BottomLeft, ContentAlignment.BottomRight

            .LineAlignment = StringAlignment.Far

        End Select

      End With

      objGraphics.DrawString(szText, Me.Parent.Font, objBrush, objBoundsF, m_objStringFormat)
      m_objStringFormat.Dispose()

    End If

    objBrush.Dispose()

    Application.DoEvents()

  End Sub

#End Region ' Methods

#Region " Public Properties "

  Public Property BarForeColor() As Color
  Get

    Return m_objBarForeColor

  End Get
  Set(ByVal Value As Color)

    m_objBarForeColor = Value
    ' A panel cannot repaint itself, so the whole status bar is refreshed, which comes back
    ' through OnDrawItem; this is skipped in design mode.
    If Not Me.DesignMode Then

      Me.Parent.Refresh()

    End If

  End Set
  End Property

  Public Property BarBackColor() As Color
  Get

    Return m_objBarBackColor

  End Get
  Set(ByVal Value As Color)

    m_objBarBackColor = Value
    If Not Me.DesignMode Then

      Me.Parent.Refresh()

    End If

  End Set
  End Property

  Public Property Value() As Integer
  Get

    Return Me.m_nValue

  End Get
  Set(ByVal Value As Integer)

    ' Out-of-range or unchanged values are ignored and cause no refresh.
    If (Value >= 0) AndAlso (Value <= 100) AndAlso (Value <> Me.m_nValue) Then

      Me.m_nValue = Value
      If Not Me.DesignMode Then

        Me.Parent.Refresh()

      End If

    End If

  End Set
  End Property

  Public Property ShowValue() As Boolean
  Get

    Return m_bShowValue

  End Get
  Set(ByVal Value As Boolean)

    If Value <> m_bShowValue Then

      m_bShowValue = Value
      If Not Me.DesignMode Then

        Me.Parent.Refresh()

      End If

    End If

  End Set
  End Property

  Public Property ValueAlign() As ContentAlignment
  Get

    Return m_nValueAlign

  End Get
  Set(ByVal Value As ContentAlignment)

    If m_nValueAlign <> Value Then

      m_nValueAlign = Value
      If Not Me.DesignMode Then

        Me.Parent.Refresh()

      End If

    End If

  End Set
  End Property

#End Region ' Public Properties

End Class
