''' <summary>
''' Draws a labelled percentage bar on the control's own surface. The Text string sits in a left
''' strip LabelWidth pixels wide, and the rest of the width is filled in BarBackColor in proportion
''' to Value (0 to 100). All state lives in the fields, and every property setter and every size,
''' font, colour and paint handler ends in DrawScreen, which repaints everything from scratch. The
''' Value, Text, LabelWidth, ShowValue and ValueAlign setters skip the repaint when nothing changes,
''' and SetProgress changes text and percentage with a single repaint.
''' </summary>
Public Class GARMEREXProgressBar

#Region " Member Variables "

  Private m_bShowValue As Boolean = True
  Private m_nValue As Integer = 0
  ''' <summary>
  ''' m_nValueAlign positions the percentage inside the bar area, and m_nTextAlign positions Text
  ''' inside the label strip.
  ''' </summary>
  Private m_nValueAlign As ContentAlignment = ContentAlignment.MiddleCenter
  Private m_nTextAlign As ContentAlignment = ContentAlignment.MiddleCenter

  Private m_objBarForeColor As Color = Color.White
  Private m_objBarBackColor As Color = Color.Blue

  ''' <summary>
  ''' Width in pixels of the left label strip; the bar gets the remaining Width - m_nTextWidth
  ''' pixels, and nothing but the label is drawn once this reaches the control's Width.
  ''' </summary>
  Private m_nTextWidth As Integer = 100
  Private m_szText As String = String.Empty

#End Region ' Member Variables

#Region " Constructor / Destructor "

  Public Sub New()

    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

#End Region ' Constructor / Destructor

#Region " Methods "

  ''' <summary>
  ''' When called from Paint it draws on the Graphics it is given; otherwise it creates one with
  ''' CreateGraphics and disposes it at the end, as tracked by bOwnGraphics.
  ''' </summary>
  Private Sub DrawScreen(Optional ByVal objGraphics As Graphics = Nothing)

    Dim bOwnGraphics As Boolean = (objGraphics Is Nothing)

    If objGraphics Is Nothing Then

      objGraphics = Me.CreateGraphics()

    End If

    ' Clearing first is needed because the fill only ever paints from the left, so a smaller Value
    ' would otherwise leave the old, longer fill visible.
    objGraphics.Clear(Me.BackColor)

    Dim nLeft As Integer
    Dim nDemarc As Integer

    Dim objBrush As SolidBrush
    Dim objBoundsF As RectangleF
    Dim m_objStringFormat As StringFormat
    Dim szText As String

    objBrush = New SolidBrush(Me.ForeColor)
    m_objStringFormat = New StringFormat()

    objBoundsF = New RectangleF(0, 0, Me.m_nTextWidth, Me.Height) 'start at 0 b/c leftmost

    ' A ContentAlignment holds both a column and a row: the first Select maps Left/Center/Right to
    ' Alignment, and the second maps Top/Middle/Bottom to LineAlignment.
    With m_objStringFormat

      Select Case Me.m_nTextAlign

        Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter

          .Alignment = StringAlignment.Center

        Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft

          .Alignment = StringAlignment.Near

        Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight

          .Alignment = StringAlignment.Far

      End Select

      Select Case Me.m_nTextAlign

        Case ContentAlignment.TopCenter, ContentAlignment.TopLeft, ContentAlignment.TopRight

          .LineAlignment = StringAlignment.Near

        Case ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight

          .LineAlignment = StringAlignment.Center

        Case ContentAlignment.BottomCenter, ContentAlignment.BottomLeft, ContentAlignment.BottomRight

          .LineAlignment = StringAlignment.Far

      End Select

    End With

    'Now that the alignments are set on the StringFormat object and the Rect is coded, DRAW THE string in the left:

    objGraphics.DrawString(m_szText, Me.Font, objBrush, objBoundsF, m_objStringFormat)

    If Me.m_nTextWidth < Me.Width Then

      nLeft = Me.m_nTextWidth
      nDemarc = Me.Width - Me.m_nTextWidth
      ' Example: Width 350 and LabelWidth 100 leave 250 pixels, and Value 33 gives 33 * 250 / 100
      ' = 82.5, which CInt rounds to even, so 82 pixels are filled starting at x = 100.
      nDemarc = CInt(m_nValue * nDemarc / 100)

      objBrush.Dispose()
      objBrush = New SolidBrush(m_objBarBackColor)
      objGraphics.FillRectangle(objBrush, nLeft, 0, nDemarc, Me.Height)

      ' The percentage box spans the whole bar area, not only the filled part, and nothing is
      ' written at 0.
      If Me.m_bShowValue AndAlso Me.m_nValue > 0 Then

        ' 50 is the switch point: above it the text uses BarForeColor, which stands out on the
        ' fill.
        If m_nValue <= 50 Then

          'Make the Foreground color also the Background color - makes % look like it's not there:
          objBrush.Color = m_objBarBackColor

        Else

          objBrush.Color = m_objBarForeColor

        End If

        ' A new StringFormat is built so the label's alignment does not carry over to the
        ' percentage, which follows ValueAlign instead.
        m_objStringFormat.Dispose()
        m_objStringFormat = New StringFormat()

        szText = Me.m_nValue & "%"
        objBoundsF = New RectangleF(nLeft, 0, Me.Width - Me.m_nTextWidth, Me.Height)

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

        objGraphics.DrawString(szText, Me.Font, objBrush, objBoundsF, m_objStringFormat)

      End If

    End If

    objBrush.Dispose()
    m_objStringFormat.Dispose()

    If bOwnGraphics Then

      objGraphics.Dispose()

    End If

    ' DoEvents runs pending window messages before returning, so other handlers, including ones
    ' that call DrawScreen again, can run here.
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
    DrawScreen()

  End Set
  End Property

  Public Property BarBackColor() As Color
  Get

    Return m_objBarBackColor

  End Get
  Set(ByVal Value As Color)

    m_objBarBackColor = Value
    DrawScreen()

  End Set
  End Property

  Public Property LabelWidth() As Integer
  Get

    Return Me.m_nTextWidth

  End Get
  Set(ByVal Value As Integer)

    ' Negative widths are ignored, and zero gives the whole control to the bar.
    If Value >= 0 And Value <> Me.m_nTextWidth Then

      Me.m_nTextWidth = Value
      DrawScreen()

    End If

  End Set
  End Property

  ''' <summary>
  ''' nPct is stored as given, without the 0 to 100 check that the Value setter applies.
  ''' </summary>
  Public Sub SetProgress(ByVal szText As String, ByVal nPct As Integer)

    If (String.Compare(Me.m_szText, szText) <> 0) OrElse (nPct <> Me.m_nValue) Then

      m_nValue = nPct
      m_szText = szText
      Me.DrawScreen()

    End If

  End Sub

  Public Property Value() As Integer
  Get

    Return Me.m_nValue

  End Get
  Set(ByVal Value As Integer)

    ' Values outside 0 to 100 are dropped silently, and Value keeps its old number.
    If Value >= 0 And Value <= 100 And Value <> Me.m_nValue Then

      Me.m_nValue = Value
      Me.DrawScreen()

    End If

  End Set
  End Property

  Public Overrides Property Text() As String
  Get

    Return Me.m_szText

  End Get
  Set(ByVal Value As String)

    If String.Compare(Me.m_szText, Value) <> 0 Then

      Me.m_szText = Value
      Me.DrawScreen()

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
      Me.DrawScreen()

    End If

  End Set
  End Property

  Public Property TextAlign() As ContentAlignment
  Get

    Return m_nTextAlign

  End Get
  Set(ByVal Value As ContentAlignment)

    ' Unlike the other setters, this one repaints even when the alignment is unchanged.
    m_nTextAlign = Value
    Me.DrawScreen()

  End Set
  End Property

  Public Property ValueAlign() As ContentAlignment
  Get

    Return m_nValueAlign

  End Get
  Set(ByVal Value As ContentAlignment)

    If m_nValueAlign <> Value Then

      m_nValueAlign = Value
      Me.DrawScreen()

    End If

  End Set
  End Property

#End Region ' Public Properties

#Region " Event Handlers "

  Private Sub GARMEREXProgressBar_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged

    DrawScreen()

  End Sub

  Private Sub GARMEREXProgressBar_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.FontChanged

    Me.DrawScreen()

  End Sub

  ''' <summary>
  ''' This is the only caller that passes a Graphics; the framework owns e.Graphics, so DrawScreen
  ''' leaves it undisposed.
  ''' </summary>
  Private Sub GARMEREXProgressBar_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

    Me.DrawScreen(e.Graphics)

  End Sub

  Private Sub GARMEREXProgressBar_ForeColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ForeColorChanged

    DrawScreen()

  End Sub

  Private Sub GARMEREXProgressBar_BackColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.BackColorChanged

    DrawScreen()

  End Sub

#End Region ' Event Handlers

End Class
