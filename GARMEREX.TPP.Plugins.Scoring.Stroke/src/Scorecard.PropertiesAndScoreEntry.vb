' A WinForms user control that shows a scorecard of up to 18 holes, with rows for hole names, par,
' yards, typed gross scores, ESC-capped scores and their front, back and total sums. SetupControl
' collects each row's 18 controls into arrays by hole order and wires the gross text boxes. From
' then on, each text change goes through ScoreChangedHandler, which caps the hole with
' CalculateESC, moves focus on, re-sums the rows with SumControls, colours the score against par
' and raises ScoreChanged. Side picks an 18-hole or 9-hole layout through DrawControl, and the
' total properties read the summed labels. The shared m_bNoSum flag stops summing, focus moves and
' ScoreChanged while Scores fills all boxes at once.
Imports System.ComponentModel
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure

#Region " Scorecard "

Partial Public Class Scorecard
  Inherits UserControl

#Region " Public Properties "
  ''' <summary>
  ''' The 1-based hole where SetNextHole begins its search for an empty box; on a 9-hole side, a tee
  ''' of 10 or more is mapped down by 10.
  ''' </summary>
  Public Property StartTee() As Integer
    Get
      Return m_nStartTee
    End Get

    Set(ByVal Value As Integer)
      m_nStartTee = Value
    End Set
  End Property

  ''' <summary>
  ''' When True, Enter moves to the next box in AutoAdvanceHandler; when False, KeyPressHandler
  ''' raises EnterPressed instead.
  ''' </summary>
  Public Property EnterAutoAdvance() As Boolean
    Get
      Return m_bEnterAutoAdvance
    End Get

    Set(ByVal Value As Boolean)
      m_bEnterAutoAdvance = Value
    End Set
  End Property

  ''' <summary>
  ''' Allows focus to leave the card when moving past the last box or back from the first.
  ''' </summary>
  Public Property AdvanceOutOfCard() As Boolean
    Get
      Return m_bAdvanceOutOfCard
    End Get

    Set(ByVal Value As Boolean)
      m_bAdvanceOutOfCard = Value
    End Set
  End Property

  ''' <summary>
  ''' Read by WndProc to send returning focus back to the last focused hole.
  ''' </summary>
  Public Property ReturnToCurrentHole() As Boolean
    Get
      Return m_bKeepHoleFocus
    End Get

    Set(ByVal Value As Boolean)
      m_bKeepHoleFocus = Value
    End Set
  End Property

  ''' <summary>
  ''' Redraws the control so the ESC panels follow the new value; the back ESC panel only shows in
  ''' the 18-hole layout.
  ''' </summary>
  Public Property ShowESC() As Boolean
    Get
      Return m_bShowESC
    End Get

    Set(ByVal Value As Boolean)
      m_bShowESC = Value
      Call DrawControl()
    End Set
  End Property

  ''' <summary>
  ''' Redraws the control because the side decides how many holes are shown and which hole number
  ''' the labels start at.
  ''' </summary>
  Public Property Side() As TPPSide
    Get
      Return m_nSide
    End Get

    Set(ByVal Value As TPPSide)
      m_nSide = Value
      Call DrawControl()
    End Set
  End Property

  ''' <summary>
  ''' ESC caps depend on the handicap, so each hole's ESC is recomputed from the text already
  ''' entered and the ESC row is then re-summed.
  ''' </summary>
  <Browsable(False)> _
  <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public WriteOnly Property CourseHandicap18() As Integer
    Set(ByVal Value As Integer)
      m_nCH = Value

      Dim objTextBox As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
      Dim nHoleIndex As Integer
      Dim nGross As Integer

      For Each objTextBox In m_txtGross
        nGross = 0
        ' The box name after its first 8 characters is the 1-based hole number, e.g. "txtGross12"
        ' gives 12.
        nHoleIndex = Convert.ToInt32(objTextBox.Name.Substring(8))

        If Not (objTextBox.Text Is Nothing) AndAlso objTextBox.Text.Length > 0 Then
          ' An X, compared without regard to case, is capped as mc_nXScore rather than parsed.
          If String.Compare(objTextBox.Text, mc_szX, True) = 0 Then
            nGross = mc_nXScore
          Else
            nGross = Convert.ToInt32(objTextBox.Text)
          End If
        End If

        Call CalculateESC(nHoleIndex, nGross)
      Next objTextBox
      Call SumControls(m_lblESC, lblESCFront, lblESCBack, lblESCTotal)
    End Set
  End Property
#End Region

#Region " Private Functions Controls "
  ''' <summary>
  ''' Lays out one row left to right: the label (or nothing when hidden), holes nIndexStart to
  ''' nIndexEnd at the same size, then the nine total and an optional second total. The panel is
  ''' then sized to fit. Example: label 60, holes 25, totals 40 over nine holes puts the holes at
  ''' 60, 85 … 260, the total at 285 and the panel width at 325.
  ''' </summary>
  Private Sub ResizeControls(ByVal pnl As System.Windows.Forms.Panel, ByVal lblLabel As System.Windows.Forms.Label, ByVal ctlHoles() As System.Windows.Forms.Control, ByVal lbl9 As System.Windows.Forms.Label, ByVal lbl18 As System.Windows.Forms.Label, ByVal nIndexStart As Integer, ByVal nIndexEnd As Integer, ByVal objSizeLabel As Size, ByVal objSizeHole As Size, ByVal objSizeTotal As Size, Optional ByVal bHideLabel As Boolean = False)

    'Sets and positions the controls that will be set once only 
    'Each hole control will be the same size and positioned next to one another
    Dim nTotalWidth As Integer
    Dim ctlHole As System.Windows.Forms.Control

    lblLabel.Visible = Not bHideLabel
    lblLabel.Size = objSizeLabel
    If Not bHideLabel Then
      nTotalWidth = lblLabel.Width
    Else
      nTotalWidth = 0
    End If


    For nIndex As Integer = nIndexStart To nIndexEnd
      ctlHole = ctlHoles(nIndex)
      ctlHole.Size = objSizeHole
      ctlHole.Left = nTotalWidth
      nTotalWidth += ctlHole.Width
    Next nIndex

    lbl9.Size = objSizeTotal
    lbl9.Left = nTotalWidth
    nTotalWidth += lbl9.Width

    ' Rows with no second total pass Nothing, and the panel ends after the first total.
    If Not (lbl18 Is Nothing) Then
      lbl18.Size = objSizeTotal
      lbl18.Left = nTotalWidth
      nTotalWidth += lbl18.Width
    End If

    pnl.Width = nTotalWidth
    ' The row height comes from the label size even when the label is hidden.
    pnl.Height = objSizeLabel.Height

  End Sub

  ''' <summary>
  ''' Recursively gives every descendant of the collection the font; the control that owns the
  ''' collection is not changed.
  ''' </summary>
  Private Sub SetFont(ByVal objFont As Font, ByVal ctlColl As System.Windows.Forms.Control.ControlCollection)
    Dim ctlChild As System.Windows.Forms.Control
    For Each ctlChild In ctlColl
      ctlChild.Font = objFont
      Call SetFont(objFont, ctlChild.Controls)
    Next ctlChild

  End Sub
#End Region

#Region " Public Subs / Functions "

#Region " Clear Scores "
  ''' <summary>
  ''' Each cleared box raises TextChanged, so ScoreChangedHandler clears that hole's ESC, re-sums
  ''' and raises ScoreChanged once per box.
  ''' </summary>
  Public Sub ClearScores()
    Dim objTextBox As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    For Each objTextBox In m_txtGross
      objTextBox.Text = Nothing
    Next objTextBox
  End Sub
#End Region

#Region " Clear Card "
  ''' <summary>
  ''' Blanks par and yards and their sums; gross scores and ESC values are left in place.
  ''' </summary>
  Public Sub ClearCard()
    Dim nHoleIndex As Integer

    For nHoleIndex = 0 To m_lblPar.Length - 1
      m_lblPar(nHoleIndex).Text = Nothing
      m_lblYards(nHoleIndex).Text = Nothing
    Next nHoleIndex
    Call SumControls(m_lblPar, lblParFront, lblParBack, lblParTotal)
    Call SumControls(m_lblYards, lblYardsFront, lblYardsBack, lblYardsTotal)
  End Sub
#End Region

#Region " Pars "
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public WriteOnly Property Pars() As Integer()
    Set(ByVal Value() As Integer)
      For nHoleIndex As Integer = 0 To m_lblPar.Length - 1
        ' Missing, zero or negative entries leave the hole blank, and an array shorter than 18
        ' blanks the remaining holes. ESC labels are not recomputed here; they use the new par on
        ' the next score change or CourseHandicap18 set.
        If Not Value Is Nothing AndAlso Value.Length > nHoleIndex AndAlso Value(nHoleIndex) > 0 Then
          m_lblPar(nHoleIndex).Text = Value(nHoleIndex).ToString
        Else
          m_lblPar(nHoleIndex).Text = Nothing
        End If
      Next
      Call SumControls(m_lblPar, lblParFront, lblParBack, lblParTotal)
    End Set
  End Property

#End Region

#Region " Hole Names "
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public WriteOnly Property HoleNames() As String()
    Set(ByVal Value() As String)
      ' Stored for DrawControl, which uses the hole number for any missing or empty name.
      m_szHoles = Value
      Call DrawControl()
    End Set
  End Property
#End Region

#Region " Yards "
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public WriteOnly Property Yards() As Integer()
    Set(ByVal Value() As Integer)
      For nHoleIndex As Integer = 0 To m_lblYards.Length - 1
        ' Same rules as Pars: missing or non-positive values leave the hole blank.
        If Not Value Is Nothing AndAlso Value.Length > nHoleIndex AndAlso Value(nHoleIndex) > 0 Then
          m_lblYards(nHoleIndex).Text = Value(nHoleIndex).ToString
        Else
          m_lblYards(nHoleIndex).Text = Nothing
        End If
      Next nHoleIndex
      Call SumControls(m_lblYards, lblYardsFront, lblYardsBack, lblYardsTotal)

    End Set
  End Property
#End Region

#Region " Esc Total "
  ''' <summary>
  ''' The 18-hole layout reads the overall total; a 9-hole side sums its holes into the first nine,
  ''' so it reads the front label. A blank label gives 0, and a Side value not listed here also
  ''' returns 0.
  ''' </summary>
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property ESCTotal() As Integer
    Get
      Select Case m_nSide
        Case TPPSide.Side18
          If lblESCTotal.Text Is Nothing OrElse lblESCTotal.Text.Length = 0 Then
            Return 0

          Else
            Return Convert.ToInt32(lblESCTotal.Text)
          End If

        Case TPPSide.Front, TPPSide.Back
          If lblESCFront.Text Is Nothing OrElse lblESCFront.Text.Length = 0 Then
            Return 0
          Else
            Return Convert.ToInt32(lblESCFront.Text)
          End If
      End Select
    End Get
  End Property

#End Region

#Region " Gross Total "
  ''' <summary>
  ''' Follows the same layout rules as ESCTotal, applied to the gross labels.
  ''' </summary>
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public ReadOnly Property GrossTotal() As Integer
    Get
      Select Case m_nSide
        Case TPPSide.Side18
          If lblGrossTotal.Text Is Nothing OrElse lblGrossTotal.Text.Length = 0 Then
            Return 0
          Else
            Return Convert.ToInt32(lblGrossTotal.Text)
          End If

        Case TPPSide.Front, TPPSide.Back
          If lblGrossFront.Text Is Nothing OrElse lblGrossFront.Text.Length = 0 Then
            Return 0
          Else
            Return Convert.ToInt32(lblGrossFront.Text)
          End If
      End Select
    End Get
  End Property

#End Region

#Region " Scores "
  <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
  Public Property Scores() As Integer()
    Get
      ' Only the first 9 boxes hold a 9-hole side's scores, so the array has 9 or 18 entries.
      Dim nScoreMax As Integer
      Select Case m_nSide
        Case TPPSide.Front, TPPSide.Back
          nScoreMax = 9

        Case Else
          nScoreMax = 18
      End Select

      Dim nScores(nScoreMax - 1) As Integer
      Dim sz As String
      Dim nScore As Double
      For nIndex As Integer = 0 To nScoreMax - 1
        sz = m_txtGross(nIndex).Text
        nScore = 0
        ' Blank boxes, X and text that does not parse all come back as 0.
        If Not sz Is Nothing AndAlso sz.Length > 0 AndAlso _
            Double.TryParse(sz, Globalization.NumberStyles.Integer, Globalization.CultureInfo.CurrentCulture, nScore) Then
          nScores(nIndex) = Convert.ToInt32(nScore)
        Else
          nScores(nIndex) = 0
        End If
      Next nIndex

      Return nScores
    End Get

    Set(ByVal value() As Integer)
      ' Suppresses focus moves, per-box sums and ScoreChanged while every box is filled. Each box
      ' still gets its ESC and colour from ScoreChangedHandler, and both rows are summed once at
      ' the end.
      m_bNoSum = True
      Dim nScore As Integer
      For nIndex As Integer = 0 To m_txtGross.Length - 1
        If Not value Is Nothing AndAlso value.Length > nIndex Then
          nScore = value(nIndex)
          ' 9999 is shown as X.
          If nScore = 9999 Then
            m_txtGross(nIndex).Text = mc_szX
          ElseIf nScore > 0 Then
            m_txtGross(nIndex).Text = value(nIndex).ToString
          Else
            m_txtGross(nIndex).Text = Nothing
          End If
        Else
          m_txtGross(nIndex).Text = Nothing
        End If
      Next nIndex
      m_bNoSum = False
      Call SumControls(m_txtGross, lblGrossFront, lblGrossBack, lblGrossTotal)
      Call SumControls(m_lblESC, lblESCFront, lblESCBack, lblESCTotal)
    End Set

  End Property
#End Region

#Region " Select Next Hole "
  Public Sub SetNextHole()
    Dim nIndexStart As Integer
    Dim nIndexEnd As Integer
    Dim nIndex As Integer

    ' Converts the 1-based tee to a box index. Example: Back side with tee 12 starts at index 2
    ' and searches 2 to 8, then 0 and 1; an 18-hole card with tee 10 starts at index 9.
    If m_nSide = TPPSide.Side18 OrElse m_nStartTee <= 9 Then
      nIndexStart = m_nStartTee - 1
    ElseIf m_nStartTee >= 10 Then
      nIndexStart = m_nStartTee - 10
    End If
    If m_nSide = TPPSide.Side18 Then
      nIndexEnd = 18
    Else
      nIndexEnd = 9
    End If

    Dim bDone As Boolean

    nIndex = nIndexStart
    bDone = False
    Do
      ' The first empty box gets focus and is recorded as the last hole, so WndProc can return to
      ' it.
      If General.StringEmpty(m_txtGross(nIndex).Text) Then
        m_txtGross(nIndex).Focus()
        Call HoleTrackerHandler(m_txtGross(nIndex), Nothing)
        bDone = True
      Else
        nIndex += 1
      End If
      ' Wraps back to the first box so the holes before the starting tee are searched too.
      If nIndex >= nIndexEnd Then
        nIndex = 0
      End If

    Loop Until bDone OrElse nIndex = nIndexStart

    'If all holes are filled, set back to starting hole
    If Not bDone Then
      m_txtGross(nIndexStart).Focus()
      ' After a full lap nIndex equals nIndexStart, so the focused box and the recorded hole are
      ' the same.
      Call HoleTrackerHandler(m_txtGross(nIndex), Nothing)
    End If

  End Sub

#End Region

#End Region

#Region " Delegates "

  Public Delegate Sub EnterPressedEventHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)
  Public Delegate Sub ScoreChangedEventHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)

#End Region

#Region " Private Control Procedures "
#Region " Mouse "

  ''' <summary>
  ''' Passes mouse events from child controls to the card's own handlers, so the card's mouse events
  ''' fire when a child is used; SetupControl wires this for every child.
  ''' </summary>
  Private Sub MouseDownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblHole1.MouseDown
    MyBase.OnMouseDown(e)
  End Sub

  Private Sub MouseMoveHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblHole1.MouseMove
    MyBase.OnMouseMove(e)
  End Sub

#End Region

#Region " Hole Tracker Handler "
  ''' <summary>
  ''' Records the 1-based hole of the box that got focus; WndProc and SetNextHole depend on this
  ''' value.
  ''' </summary>
  Private Sub HoleTrackerHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Dim objText As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Dim szHoleIndex As String

    objText = CType(sender, GARMEREX.Infrastructure.Controls.GARMEREXTextbox)
    szHoleIndex = objText.Name.Substring(8)

    m_nHoleLast = Convert.ToInt32(szHoleIndex)

  End Sub
#End Region

#Region " Key Press "
  Private Sub KeyPressHandler(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

    ' Only digits, Backspace and x/X get through; every other key is swallowed. Enter is also
    ' swallowed, but it raises EnterPressed when auto-advance is off.
    e.Handled = Not Char.IsDigit(e.KeyChar)
    If e.Handled Then

      Select Case e.KeyChar
        Case Convert.ToChar(Keys.Back), mc_chrXLower, mc_chrXUpper
          e.Handled = False
        Case Convert.ToChar(Keys.Enter)
          If m_bEnterAutoAdvance = False Then
            RaiseEvent EnterPressed(Me, Nothing)
          End If
      End Select

    End If

  End Sub

#End Region

#Region " Auto Advance "
  ''' <summary>
  ''' Runs on KeyUp. Right always moves on, and Enter only does so when EnterAutoAdvance is set. The
  ''' last box is hole 18 or hole 9 depending on the layout, and Left moves back.
  ''' </summary>
  Private Sub AutoAdvanceHandler(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    Dim bIsLastTextbox As Boolean

    Select Case e.KeyCode
      Case Keys.Enter, Keys.Return, Keys.Right
        If m_bEnterAutoAdvance OrElse e.KeyCode = Keys.Right Then

          Select Case m_nSide
            Case TPPSide.Side18
              bIsLastTextbox = (sender Is txtGross18)
            Case Else
              bIsLastTextbox = (sender Is txtGross9)
          End Select

          If bIsLastTextbox Then
            If m_bAdvanceOutOfCard Then
              'Move the cursor out of the card
              Me.ParentForm.SelectNextControl(Me, True, True, True, True)
            End If
          Else
            Me.SelectNextControl(CType(sender, System.Windows.Forms.Control), True, True, True, True)
          End If
        End If

      Case Keys.Left
        If sender Is txtGross1 Then
          If m_bAdvanceOutOfCard Then
            'Move the cursor out of the card
            Me.ParentForm.SelectNextControl(Me, False, True, True, True)
          End If

        Else

          Me.SelectNextControl(CType(sender, System.Windows.Forms.Control), False, True, True, True)

        End If

    End Select

  End Sub
#End Region

#Region " Score Changed "
  Private Sub ScoreChangedHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Dim nScore As Integer
    Dim szHoleIndex As String
    Dim nHole As Integer
    Dim bIsX As Boolean
    Dim objHole As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Dim szTextPar As String

    objHole = CType(sender, GARMEREX.Infrastructure.Controls.GARMEREXTextbox)

    ' The hole number comes from the box name, as in CourseHandicap18.
    szHoleIndex = objHole.Name.Substring(8)
    nHole = Convert.ToInt32(szHoleIndex)

    bIsX = False
    If objHole.Text Is Nothing OrElse objHole.Text.Length = 0 Then
      nScore = 0
    ElseIf String.Compare(objHole.Text, mc_szX, True) = 0 Then
      bIsX = True
      ' X is given -1 so the one-digit rule below treats it as complete, while its colour stays
      ' black and its ESC uses mc_nXScore.
      nScore = -1
    Else
      If Not Integer.TryParse(objHole.Text, nScore) Then
        nScore = 0
      End If
    End If

    If bIsX Then
      Call CalculateESC(nHole, mc_nXScore)
    Else
      Call CalculateESC(nHole, nScore)
    End If

    'Set max of textbox so that we know when to advance to next control
    If nScore = 1 Then
      objHole.MaxLength = 2
    Else
      objHole.MaxLength = 1
    End If

    If Not m_bNoSum Then

      ' Focus moves on only once an entry is complete, which is any value above 1 or X.
      If nScore > 1 OrElse bIsX Then
        'Advances the control to another textbox if the 
        'score is more than one digit
        'If the next control is not a textbox, select the next control
        If Not Me.SelectNextControl(objHole, True, True, True, False) Then
          If m_bAdvanceOutOfCard Then
            Me.Parent.SelectNextControl(Me, True, True, True, True)
          End If
        End If
      End If

      'Sum other controls
      Call SumControls(m_txtGross, lblGrossFront, lblGrossBack, lblGrossTotal)
      Call SumControls(m_lblESC, lblESCFront, lblESCBack, lblESCTotal)

    End If

    'Set score to Text Color
    szTextPar = m_lblPar(nHole - 1).Text
    If nScore = 0 OrElse szTextPar Is Nothing OrElse szTextPar.Length = 0 OrElse bIsX Then
      'No Par Entered or Score Deleted/Not Entered
      objHole.ForeColor = Color.Black
    Else
      Dim nPar As Integer
      nPar = Convert.ToInt32(szTextPar)
      If nPar > nScore Then
        objHole.ForeColor = Color.Red
      ElseIf nPar = nScore Then
        objHole.ForeColor = Color.Blue
      Else
        objHole.ForeColor = Color.Black
      End If
    End If

    'Make sure we set any label control changes
    'before calling this event
    If Not m_bNoSum Then
      ' Raised last so listeners read the updated totals and ESC values.
      RaiseEvent ScoreChanged(Me, Nothing)
    End If

  End Sub
#End Region

#Region " CalculateESC "
  ''' <summary>
  ''' Caps one hole's gross score for the ESC row. A handicap of 9 or less caps at par plus 2, with
  ''' par taken as 4 when the label does not parse. A handicap of 10 to 39 caps at 6 plus the
  ''' handicap's tens digit, e.g. 25 gives 8. A handicap of 40 or more caps at 10. Example: par 4,
  ''' handicap 5, gross 8 shows 6. A gross of 0 or less blanks the label.
  ''' </summary>
  Private Sub CalculateESC(ByVal nHole As Integer, ByVal nGross As Integer)

    Dim nEscScore As Integer
    Dim szTextPar As String
    Dim nPar As Integer
    Dim dPar As Double
    Dim lblPar As System.Windows.Forms.Label

    lblPar = m_lblPar(nHole - 1)
    nPar = 4

    If nGross <= 0 Then
      m_lblESC(nHole - 1).Text = Nothing
      Exit Sub
    End If

    szTextPar = lblPar.Text

    If Double.TryParse(szTextPar, Globalization.NumberStyles.Integer, Globalization.CultureInfo.CurrentCulture, dPar) Then
      nPar = Convert.ToInt32(dPar)
    End If

    Select Case m_nCH
      Case Is <= 9
        'Double Bogey Max
        nEscScore = nPar + 2
      Case 10 To 39
        nEscScore = 6 + (m_nCH \ 10)
      Case Else
        '10 max score
        nEscScore = 10
    End Select

    If nGross <= nEscScore Then
      'Do nothing
    Else
      nGross = nEscScore
    End If

    m_lblESC(nHole - 1).Text = nGross.ToString

  End Sub
#End Region

#Region " Card Completed "
  ''' <summary>
  ''' True only when every box the layout uses (9 or 18) has text; an X counts as filled.
  ''' </summary>
  Public Function CardCompleted() As Boolean
    Dim nIndexMax As Integer
    Dim nIndexStart As Integer

    CardCompleted = True
    Select Case m_nSide
      Case TPPSide.Front, TPPSide.Back
        nIndexStart = 0
        nIndexMax = 8

      Case TPPSide.Side18
        nIndexStart = 0
        nIndexMax = 17

    End Select

    For nIndex As Integer = nIndexStart To nIndexMax
      If m_txtGross(nIndex).Text Is Nothing OrElse m_txtGross(nIndex).Text.Length = 0 Then
        CardCompleted = False
        Exit For
      End If

    Next nIndex

  End Function
#End Region

#Region " WndProc "
  Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
    ' Message 7 is WM_SETFOCUS. When a hole is recorded and ReturnToCurrentHole is on, that box
    ' takes focus and base handling is skipped, so the GotFocus path to SetNextHole does not run.
    If m.Msg = 7 Then '7 = WM_SETFOCUS
      'When the card gets the focus back, return to the last highlighted box
      If m_bKeepHoleFocus AndAlso m_nHoleLast >= 1 Then
        m_txtGross(m_nHoleLast - 1).Focus()
      Else
        MyBase.WndProc(m)
      End If

    Else
      MyBase.WndProc(m)
    End If
  End Sub
#End Region

#Region " Draw Control "
  Private Sub DrawControl()

    Dim nHolesInFirstSet As Integer
    Dim nHoleStart As Integer
    Dim bShowESC As Boolean

    Dim bFullCard As Boolean

    ' Back-nine panels show only in the 18-hole layout, while the front ESC panel follows ShowESC
    ' in any layout.
    bFullCard = (m_nSide = TPPSide.Side18)
    bShowESC = (bFullCard AndAlso m_bShowESC)

    pnlESCBack.Visible = bShowESC
    pnlESCFront.Visible = m_bShowESC
    pnlGrossBack.Visible = bFullCard
    pnlHoleBack.Visible = bFullCard
    pnlParBack.Visible = bFullCard
    pnlYardsBack.Visible = bFullCard

    If bFullCard Then
      nHolesInFirstSet = 18
    Else
      nHolesInFirstSet = 9
    End If

    If m_nSide = TPPSide.Back Then
      ' The Back side labels its nine boxes from hole 10, e.g. index 0 is shown as 10.
      nHoleStart = 10
    Else
      nHoleStart = 1
    End If

    For nIndex As Integer = 0 To nHolesInFirstSet - 1
      Dim nHole As Integer

      nHole = nIndex + nHoleStart

      ' A missing, short or empty name array falls back to the hole number.
      If m_szHoles Is Nothing OrElse nIndex >= m_szHoles.Length OrElse General.StringEmpty(m_szHoles(nIndex)) Then
        m_lblHole(nIndex).Text = nHole.ToString()
      Else
        m_lblHole(nIndex).Text = m_szHoles(nIndex)
      End If
    Next nIndex
    Select Case m_nSide
      Case TPPSide.Side18
        ' In the 18-hole layout the first sum is the front nine ("Out"); on a 9-hole side it is
        ' the whole card.
        lblHoleFront.Text = "Out"
      Case TPPSide.Front, TPPSide.Back
        lblHoleFront.Text = "Total"
    End Select

  End Sub
#End Region

#Region " Sum Controls "
  ''' <summary>
  ''' Sums the 18 controls of a row, indexes 0 to 8 into the front and 9 to 17 into the back, so
  ''' every array passed must hold 18 controls. Text that does not parse, such as X, blanks its half
  ''' and the total. A zero sum also shows blank. Example: front holes 4, 5, X and back holes 5, 6
  ''' give a blank front, a back of 11 and a blank total.
  ''' </summary>
  Private Sub SumControls(ByVal objCtrl() As System.Windows.Forms.Control, ByVal lblFront As System.Windows.Forms.Label, ByVal lblBack As System.Windows.Forms.Label, ByVal lblTotal As System.Windows.Forms.Label)
    Dim nSumFront As Integer
    Dim nSumBack As Integer
    Dim nSumTotal As Integer
    Dim bFrontError As Boolean
    Dim bBackError As Boolean
    Dim szValue As String
    Dim nValue As Integer
    Dim dValue As Double

    'Sum the gross scores
    For nIndex As Integer = 0 To 17
      szValue = objCtrl(nIndex).Text
      If Not szValue Is Nothing AndAlso szValue.Length > 0 Then
        dValue = 0.0
        If Double.TryParse(szValue, Globalization.NumberStyles.Integer, Globalization.CultureInfo.CurrentCulture, dValue) Then
          nValue = Convert.ToInt32(dValue)
          nSumTotal += nValue
          If nIndex <= 8 Then
            nSumFront += nValue
          Else
            nSumBack += nValue
          End If
        Else
          If nIndex <= 8 Then
            bFrontError = True
          Else
            bBackError = True
          End If
        End If
      End If
    Next nIndex

    'Set the front 9 label if we have a score
    If nSumFront > 0 AndAlso Not bFrontError Then
      lblFront.Text = nSumFront.ToString
    Else
      lblFront.Text = Nothing
    End If

    'Set the back 9 label if we have a score
    If nSumBack > 0 AndAlso Not bBackError Then
      lblBack.Text = nSumBack.ToString
    Else
      lblBack.Text = Nothing
    End If

    'Set the total 18 label if we have a score
    If nSumTotal > 0 AndAlso Not bFrontError AndAlso Not bBackError Then
      lblTotal.Text = nSumTotal.ToString
    Else
      lblTotal.Text = Nothing
    End If
  End Sub

#End Region

#Region " Focus "
  Private Sub Scorecard_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
    ' Moves focus to the first empty hole from the starting tee when the card itself gets focus.
    Call SetNextHole()
  End Sub

#End Region

#Region " Setup Control "
  ''' <summary>
  ''' Must run before any property or method that uses the hole arrays. Each array's order matches
  ''' hole index 0 to 17, which the Substring(8) hole numbers depend on.
  ''' </summary>
  Private Sub SetupControl()
    m_lblHole = New System.Windows.Forms.Label() {lblHole1, lblHole2, lblHole3, lblHole4, lblHole5, lblHole6, lblHole7, lblHole8, lblHole9, lblHole10, lblHole11, lblHole12, lblHole13, lblHole14, lblHole15, lblHole16, lblHole17, lblHole18}
    m_lblPar = New System.Windows.Forms.Label() {lblPar1, lblPar2, lblPar3, lblPar4, lblPar5, lblPar6, lblPar7, lblPar8, lblPar9, lblPar10, lblPar11, lblPar12, lblPar13, lblPar14, lblPar15, lblPar16, lblPar17, lblPar18}
    m_lblYards = New System.Windows.Forms.Label() {lblYards1, lblYards2, lblYards3, lblYards4, lblYards5, lblYards6, lblYards7, lblYards8, lblYards9, lblYards10, lblYards11, lblYards12, lblYards13, lblYards14, lblYards15, lblYards16, lblYards17, lblYards18}
    m_lblESC = New System.Windows.Forms.Label() {lblESC1, lblESC2, lblESC3, lblESC4, lblESC5, lblESC6, lblESC7, lblESC8, lblESC9, lblESC10, lblESC11, lblESC12, lblESC13, lblESC14, lblESC15, lblESC16, lblESC17, lblESC18}
    m_txtGross = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox() {txtGross1, txtGross2, txtGross3, txtGross4, txtGross5, txtGross6, txtGross7, txtGross8, txtGross9, txtGross10, txtGross11, txtGross12, txtGross13, txtGross14, txtGross15, txtGross16, txtGross17, txtGross18}

    Dim ctlChildren As Forms.GARMEREXControlList = New Forms.GARMEREXControlList(Me)
    For Each ctlChild As System.Windows.Forms.Control In ctlChildren
      AddHandler ctlChild.MouseDown, AddressOf MouseDownHandler
      AddHandler ctlChild.MouseMove, AddressOf MouseMoveHandler
    Next ctlChild

    For Each objTextBox As GARMEREX.Infrastructure.Controls.GARMEREXTextbox In m_txtGross
      ' Upper casing turns a typed x into X, which the score handlers match without regard to
      ' case.
      objTextBox.CharacterCasing = CharacterCasing.Upper
      AddHandler objTextBox.TextChanged, AddressOf ScoreChangedHandler
      AddHandler objTextBox.KeyPress, AddressOf KeyPressHandler
      AddHandler objTextBox.KeyUp, AddressOf AutoAdvanceHandler
      AddHandler objTextBox.GotFocus, AddressOf HoleTrackerHandler

    Next objTextBox
  End Sub
#End Region

#End Region

End Class

#End Region
