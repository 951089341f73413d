' Shows lines of fixed-width text in a single-column grid under a character ruler, and lets the
' user click to toggle column breaks at character positions. Loaded text fills one grid row per
' line and records the longest line length, which sets how far the ruler runs. A character width
' measured from the grid font converts between pixel offsets and character numbers in both
' directions. Breaks live in a sorted list: owner drawing paints them as lines and arrows, and
' ColumnCount, ColumnSize and ColumnBreaks read them in ascending order. A click is mapped using
' the cell left edge recorded during the latest paint.
Option Explicit On
Option Strict On

Partial Public Class GARMEREXFixedLengthSelector
    Inherits System.Windows.Forms.UserControl

#Region "Enumerations"

    ''' <summary>
    ''' Values are converted to and from the grid's own border style enum by number, so each
    ''' member's number must match the grid style it stands for.
    ''' </summary>
    Public Enum FixedBorderStyleEnum As Integer
        None = 0
        Flat = 1
        [Double] = 2
        Raised = 3
        Inset = 4
        Groove = 5
        Fillet = 6
        Dotted = 7
    End Enum

#End Region

#Region "Constants"

    ''' <summary>
    ''' Height in pixels of the ruler header row, set once in SetupFixedGrid.
    ''' </summary>
    Private Const mc_nRowFixedHeight As Integer = 28
    ''' <summary>
    ''' Serves two purposes: the distance of the ruler baseline above the header bottom, and the
    ''' modulus that picks labelled ticks every tenth character.
    ''' </summary>
    Private Const mc_nRulerBuffer As Integer = 10

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()
        ' MyClass reaches this class's overriding properties, so each assignment also writes back
        ' into the grid styles; the Font setter measures the character width as well.
        MyClass.ForeColor = Me.grd.Styles.Normal.ForeColor
        MyClass.BackColor = Me.grd.Styles.Normal.BackColor
        MyClass.Font = CType(Me.grd.Font.Clone(), System.Drawing.Font)
        SetupFixedFontSizes()
        SetupFixedGrid()
    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Built-in selection is cancelled because clicks are handled in BeforeMouseDown as break
    ''' toggles instead.
    ''' </summary>
    Private Sub grd_BeforeSelChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grd.BeforeSelChange
        ' Don't allow a selection in the grid
        e.Cancel = True
    End Sub

    Private Sub grd_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grd.BeforeRowColChange
        ' Don't allow any selection
        e.Cancel = True
    End Sub

    Private Sub grd_OwnerDrawCell(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs) Handles grd.OwnerDrawCell
        Dim bIsFixed As Boolean
        Dim objColumn As C1.Win.C1FlexGrid.Column = Me.grd.Cols(e.Col)
        Dim objRow As C1.Win.C1FlexGrid.Row = Me.grd.Rows(e.Row)

        ' Kept for grd_BeforeMouseDown, which subtracts it from the click X; the grid has a single
        ' column, so every cell is expected to share this left edge, including any scroll offset.
        Me.m_nLeft = e.Bounds.Left

        ' The default content and background are drawn first, then the ruler and break marks are
        ' painted on top.
        e.DrawCell(C1.Win.C1FlexGrid.DrawCellFlags.All)

        ' Determine if this is a fixed cell
        Select Case e.Row
            Case 0 To (Me.grd.Rows.Fixed - 1)
                bIsFixed = True
            Case Else
                bIsFixed = False
        End Select

        ' Set the string alignment
        Dim objStringFormat As New System.Drawing.StringFormat
        With objStringFormat
            .Alignment = System.Drawing.StringAlignment.Center
            .LineAlignment = System.Drawing.StringAlignment.Near
        End With

        ' We only draw the ruler if this is the fixed row
        If bIsFixed Then
            ' Create a brush
            Dim objBrushText As New System.Drawing.SolidBrush(Me.grd.Styles.Fixed.ForeColor)
            Dim objPen As New System.Drawing.Pen(Me.grd.Styles.Fixed.ForeColor)
            ' Set before the loop so the baseline below still has a value when m_nMaxSize is 0 and
            ' no ticks are drawn.
            Dim sStartBottom As Single = (e.Bounds.Bottom - mc_nRulerBuffer)

            For nChar As Integer = 1 To (Me.m_nMaxSize) Step 1
                Dim sLeft As Single = e.Bounds.Left + FixedLengthPositionFromChar(nChar)
                sStartBottom = (e.Bounds.Bottom - mc_nRulerBuffer)
                Dim sOffset, sEndBottom As Single

                ' Draw lines based on which position we are on.
                Select Case nChar Mod mc_nRulerBuffer
                    Case 0
                        sOffset = 5
                        e.Graphics.DrawString(nChar.ToString(), Me.grd.Font, objBrushText, sLeft, e.Bounds.Top, objStringFormat)
                    Case 5
                        sOffset = 3
                    Case Else
                        sOffset = 1
                End Select

                ' Get the ending y position
                sEndBottom = sStartBottom - sOffset
                e.Graphics.DrawLine(objPen, sLeft, sStartBottom, sLeft, sEndBottom)
            Next

            ' Draw a line from the left to the right of the bottom row
            e.Graphics.DrawLine(objPen, e.Bounds.Left, sStartBottom, e.Bounds.Right, sStartBottom)
            objPen.Dispose()
            objBrushText.Dispose()
        End If

        ' We draw the symbol separately, because we want to keep these colors all the time
        Dim aPointsArrow(2) As System.Drawing.PointF
        Dim objBrushSymbol As New System.Drawing.SolidBrush(Me.m_objColorBorder)
        Dim objPenSymbol As New System.Drawing.Pen(Me.m_objColorBorder)
        With e
            ' The list keeps each break's value equal to its key, so the values are character
            ' numbers in ascending order.
            For Each nChar As Integer In Me.m_objSortedPositions.Values
                Dim sLeft As Single = FixedLengthPositionFromChar(nChar) + .Bounds.Left
                Dim sBottom As Single
                ' In the header the marker starts 2 pixels below the ruler baseline so the arrow
                ' sits under the ticks; in text rows it spans the full cell height, giving one
                ' continuous line down the grid.
                If bIsFixed Then
                    sBottom = .Bounds.Bottom - mc_nRulerBuffer + 2
                Else
                    sBottom = .Bounds.Top
                End If

                ' Draw the vertical line for the selected cell
                e.Graphics.DrawLine(objPenSymbol, sLeft, sBottom, sLeft, .Bounds.Bottom)

                If bIsFixed Then
                    ' Connect the arrows (starting from the bottom of the ruler, up) if this is fixed
                    aPointsArrow(0) = New System.Drawing.PointF(sLeft, sBottom)
                    aPointsArrow(1) = New System.Drawing.PointF(sLeft - 3, sBottom + 3)
                    aPointsArrow(2) = New System.Drawing.PointF(sLeft + 3, sBottom + 3)

                    ' Draw the arrow for the fixed cell
                    e.Graphics.DrawPolygon(objPenSymbol, aPointsArrow)
                    e.Graphics.FillPolygon(objBrushSymbol, aPointsArrow)
                End If
            Next
        End With

        objBrushSymbol.Dispose()
        objPenSymbol.Dispose()
        objStringFormat.Dispose()

        ' Prevent the generic function from being called
        e.Handled = True
    End Sub

    Private Sub grd_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles grd.BeforeMouseDown
        ' Get the selection
        With Me.grd
            Dim objHit As C1.Win.C1FlexGrid.HitTestInfo = Me.grd.HitTest(e.X, e.Y)
            ' The mouse-down is always cancelled, so the grid never moves its cursor or starts a
            ' selection from a click.
            e.Cancel = True

            .Redraw = False

            ' Are we in a cell or in the column headers?
            Select Case objHit.Type
                Case C1.Win.C1FlexGrid.HitTestTypeEnum.Cell, C1.Win.C1FlexGrid.HitTestTypeEnum.ColumnHeader, _
                        C1.Win.C1FlexGrid.HitTestTypeEnum.RowResize, C1.Win.C1FlexGrid.HitTestTypeEnum.ColumnFreeze
                    ' Let's get the character position
                    Dim nPosition As Integer = (objHit.X - Me.m_nLeft)
                    ' Passing False makes a click toggle: clicking an existing break removes it.
                    Me.FixedLengthColumnFromPosition(nPosition, False)
            End Select

            .Redraw = True
        End With
    End Sub

#End Region

#Region "Functions and Subroutines"

    ''' <summary>
    ''' Inverse of FixedLengthPositionFromChar, rounded to the nearest boundary: with a width of 7,
    ''' offset 22 gives (22 - 1) / 7 = 3. Math.Round here sends exact halves to the even number.
    ''' </summary>
    Private Function FixedLengthCharFromPosition(ByVal nPosition As Integer) As Integer
        Dim sPos As Single = CSng(nPosition - 1)
        Return Convert.ToInt32(Math.Round((sPos / Me.m_sCharWidth), 0))
    End Function

    ''' <summary>
    ''' Pixel offset of the boundary after character nChar; the +1 matches the -1 in
    ''' FixedLengthCharFromPosition, so char 3 at width 7 maps to 22.
    ''' </summary>
    Private Function FixedLengthPositionFromChar(ByVal nChar As Integer) As Single
        Dim sPos As Single = CSng(nChar * Me.m_sCharWidth)
        Return sPos + 1
    End Function

    ''' <summary>
    ''' Breaks are keyed by their own number, so duplicates cannot arise and the list stays sorted.
    ''' With bAddOnly an existing break is kept rather than removed.
    ''' </summary>
    Private Sub FixedLengthColumn(ByVal nChar As Integer, Optional ByVal bAddOnly As Boolean = False)
        ' Toggle whether or not the char is being excluded
        If Me.m_objSortedPositions.Contains(nChar) Then
            If (bAddOnly = False) Then
                Me.m_objSortedPositions.Remove(nChar)
            End If
        Else
            Me.m_objSortedPositions.Add(nChar, nChar)
        End If
    End Sub

    Private Sub FixedLengthColumnFromPosition(ByVal nPosition As Integer, Optional ByVal bAddOnly As Boolean = False)
        Dim nChar As Integer = FixedLengthCharFromPosition(nPosition)

        FixedLengthColumn(nChar, bAddOnly)
    End Sub

    Private Sub SetupFixedFontSizes()
        ' Set the font and font sizes
        Dim gfxComputePrintMargins As System.Drawing.Graphics = Me.grd.CreateGraphics()
        Dim objPoint As System.Drawing.SizeF


        ' Get the width
        objPoint = gfxComputePrintMargins.MeasureString("WW", Me.grd.Font)
        Dim sWidth As Single = objPoint.Width
        objPoint = gfxComputePrintMargins.MeasureString("W", Me.grd.Font)
        Dim sSingleWidth As Single = objPoint.Width
        Me.m_sCharWidth = sWidth - sSingleWidth
        ' The padding left over after one character; in the example above, 11 - 7 = 4.
        Me.m_sCharBuffer = sSingleWidth - Me.m_sCharWidth
        gfxComputePrintMargins.Dispose()

        ' Resize all the fixed rows based on the font
        With Me.grd
            Dim nRowFixedHeight As Integer
            Dim nRow As Integer

            .Redraw = False
            nRowFixedHeight = (Me.grd.Font.Height + 2)
            ' Only text rows are resized; the header keeps the height set in SetupFixedGrid.
            For nRow = .Rows.Fixed To (.Rows.Count - 1) Step 1
                .Rows(nRow).Height = nRowFixedHeight
            Next
            .Redraw = True
        End With
    End Sub

    Private Sub SetupFixedGrid()
        ' Fix the column width and size
        With Me.grd
            .Cursor = System.Windows.Forms.Cursors.UpArrow
            .DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowEditing = False
            .AllowAddNew = False
            .AllowDelete = False
            .Styles.Normal.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Vertical
            .Styles.Normal.Margins.Left = 0
            .Styles.Normal.Margins.Right = 0
            ' The highlight style is copied from the normal style, so cells never look selected.
            .Styles.Highlight.ParseString(Me.grd.Styles.Normal.BuildString)
            .FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.None
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.Never
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
            .Cols.Fixed = 0
            ' A single non-fixed column holds the whole line, and initially only the header row
            ' exists.
            .Cols.Count = 1
            .Rows.Fixed = 1
            .Rows.Count = .Rows.Fixed
            .Rows(0).Height = mc_nRowFixedHeight
            .Styles.Fixed.Border.Color = Color.Black
            .Styles.Fixed.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Fillet
            .AutoSizeCols()
        End With
    End Sub

    Private Sub LoadFixedGrid()
        With Me.grd
            Dim nRow As Integer


            ' Fill all the rows with the import text
            .Redraw = False
            ' Previous text rows are dropped first; if m_szLine is Nothing the grid is left with
            ' only the header.
            .Rows.Count = .Rows.Fixed
            If (Me.m_szLine Is Nothing = False) Then
                .Rows.Count = .Rows.Fixed + Me.m_szLine.Length
                For nRow = 0 To Me.m_szLine.Length - 1 Step 1
                    .Item(nRow + .Rows.Fixed, 0) = Me.m_szLine(nRow)
                    ' m_nMaxSize only grows here and is reset only by Clear, so loading shorter
                    ' text after longer text keeps the longer ruler unless Clear is called first.
                    If (Me.m_nMaxSize < Me.m_szLine(nRow).Length) Then
                        Me.m_nMaxSize = Me.m_szLine(nRow).Length
                    End If
                Next
            End If

            ' Rerun so the newly added rows get the font-based height, and the column is then
            ' sized to the longest text.
            SetupFixedFontSizes()
            .AutoSizeCols()
            .Redraw = True
        End With
    End Sub

#End Region

#Region "Properties"

    <System.ComponentModel.DefaultValueAttribute(GetType(System.Drawing.Color), "Control")> Public Property BackColorFixed() As System.Drawing.Color
        Get
            Return Me.grd.Styles.Fixed.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.grd.Styles.Fixed.BackColor = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValueAttribute(GetType(System.Drawing.Color), "ControlText")> Public Property ForeColorFixed() As System.Drawing.Color
        Get
            Return Me.grd.Styles.Fixed.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.grd.Styles.Fixed.ForeColor = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValueAttribute(GetType(System.Drawing.Color), "AppWorkspace")> Public Property BackColorEmptyArea() As System.Drawing.Color
        Get
            Return Me.grd.Styles.EmptyArea.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.grd.Styles.EmptyArea.BackColor = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValueAttribute(GetType(System.Drawing.Color), "WindowText")> Public Property ForeColorEmptyArea() As System.Drawing.Color
        Get
            Return Me.grd.Styles.EmptyArea.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.grd.Styles.EmptyArea.ForeColor = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValueAttribute(GetType(System.Drawing.Font), "Courier New, 8.25pt")> Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            MyBase.Font = Value
            Me.grd.Font = Value
            SetupFixedFontSizes()
        End Set
    End Property

    <System.ComponentModel.DefaultValueAttribute(GetType(System.Drawing.Color), "Window")> Public Overrides Property BackColor() As System.Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            MyBase.BackColor = Value
            Me.grd.Styles.Normal.BackColor = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValueAttribute(GetType(System.Drawing.Color), "WindowText")> Public Overrides Property ForeColor() As System.Drawing.Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            MyBase.ForeColor = Value
            Me.grd.Styles.Normal.ForeColor = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValueAttribute(GetType(System.Drawing.Color), "WindowText")> Public Property ColumnBorderColor() As System.Drawing.Color
        Get
            Return Me.m_objColorBorder
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Me.m_objColorBorder = Value
            ' A repaint is only requested when there are markers that would show the new color.
            If (Me.m_objSortedPositions.Count > 0) Then
                Me.grd.Refresh()
            End If
        End Set
    End Property

    <System.ComponentModel.DefaultValueAttribute(GetType(FixedBorderStyleEnum), "Fillet")> Public Property FixedBorderStyle() As FixedBorderStyleEnum
        Get
            Return CType(Me.grd.Styles.Fixed.Border.Style, FixedBorderStyleEnum)
        End Get
        Set(ByVal Value As FixedBorderStyleEnum)
            Me.grd.Styles.Fixed.Border.Style = CType(Value, C1.Win.C1FlexGrid.BorderStyleEnum)
        End Set
    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' True when the grid holds only the header row, that is, no text rows are loaded.
    ''' </summary>
    Public Function IsClear() As Boolean
        Return (Me.grd.Rows.Fixed = Me.grd.Rows.Count)
    End Function

    ''' <summary>
    ''' n breaks split each line into n + 1 columns.
    ''' </summary>
    Public Function ColumnCount() As Integer
        Return (Me.m_objSortedPositions.Count + 1)
    End Function

    ''' <summary>
    ''' Widths come from consecutive sorted breaks, bounded by 0 and m_nMaxSize. With breaks 5 and
    ''' 12 and a longest line of 20, columns 0, 1 and 2 are 5, 7 and 8 wide. An index outside 0 to
    ''' ColumnCount - 1 returns 0.
    ''' </summary>
    Public Function ColumnSize(ByVal nCol As Integer) As Integer
        Dim nCount As Integer = Me.ColumnCount
        If (nCol >= 0 AndAlso nCol < nCount) Then
            Dim nBegin, nEnd As Integer
            Select Case nCol
                Case 0
                    nBegin = 0
                    If (Me.m_objSortedPositions.Count = 0) Then
                        nEnd = Me.m_nMaxSize
                    Else
                        nEnd = Convert.ToInt32(Me.m_objSortedPositions.GetByIndex(nCol))
                    End If

                Case nCount - 1
                    nBegin = Convert.ToInt32(Me.m_objSortedPositions.GetByIndex(nCol - 1))
                    nEnd = Me.m_nMaxSize

                Case Else
                    nBegin = Convert.ToInt32(Me.m_objSortedPositions.GetByIndex(nCol - 1))
                    nEnd = Convert.ToInt32(Me.m_objSortedPositions.GetByIndex(nCol))

            End Select
            Return nEnd - nBegin
        End If

        Return 0
    End Function

    Public Function MaxLineLength() As Integer
        Return Me.m_nMaxSize
    End Function

#End Region

#Region "Subroutines"

    ''' <summary>
    ''' Breaks are kept; only the text and the longest line length are reset.
    ''' </summary>
    Public Sub Clear()
        Me.m_nMaxSize = 0
        Me.grd.Rows.Count = Me.grd.Rows.Fixed
    End Sub

    Public Sub LoadText(ByVal Lines() As String)
        Me.m_szLine = Lines
        LoadFixedGrid()
    End Sub

    Public Sub LoadText(ByVal Text As String)
        ' Splits on CR followed by LF, so lone LF or lone CR endings stay inside a line.
        LoadText(Text, String.Format("{0}{1}", ControlChars.Cr, ControlChars.Lf))
    End Sub

    Public Sub LoadText(ByVal Text As String, ByVal Delimiter As String)
        ' Delimiter is a regular expression pattern, so characters such as . or | act as pattern
        ' syntax, not as literal text.
        Dim regDelim As New System.Text.RegularExpressions.Regex(Delimiter)
        Dim sEndLines() As String = regDelim.Split(Text)
        LoadText(sEndLines)
    End Sub

    Public Sub LoadText(ByVal objStream As System.IO.Stream)
        If (objStream Is Nothing = False) Then
            ' The stream is read from its start whatever its current position, which needs a
            ' seekable stream; a Nothing stream clears the text instead.
            objStream.Position = 0
            Dim objReader As New System.IO.StreamReader(objStream)
            Me.LoadText(objReader.ReadToEnd)
            objReader = Nothing
        Else
            Clear()
        End If
    End Sub

#End Region

#Region "Properties"


    ''' <summary>
    ''' Reading returns Nothing when there are no breaks, otherwise the character numbers in
    ''' ascending order.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> Public Property ColumnBreaks() As Integer()
        Get
            If (Me.m_objSortedPositions.Count = 0) Then
                Return Nothing
            Else
                Dim nArray(Me.m_objSortedPositions.Count - 1) As Integer

                Dim nIndex As Integer = 0
                For Each nPosition As Integer In Me.m_objSortedPositions.Values
                    nArray(nIndex) = nPosition
                    nIndex += 1
                Next

                Return nArray
            End If
        End Get
        Set(ByVal Value As Integer())
            If (Value Is Nothing) Then
                Me.m_objSortedPositions.Clear()
            Else
                ' New values are added to the existing breaks without clearing them first, and
                ' SortedList.Add throws if a value is already present.
                For Each nPosition As Integer In Value
                    Me.m_objSortedPositions.Add(nPosition, nPosition)
                Next
            End If
        End Set
    End Property

#End Region

#Region "Attributes"

    ''' <summary>
    ''' The lines last passed to LoadText, one per text row in the grid.
    ''' </summary>
    Private m_szLine() As String

    ''' <summary>
    ''' Length of the longest loaded line; it sets how far the ruler runs and the end of the last
    ''' column.
    ''' </summary>
    Private m_nMaxSize As Integer

    Private m_nLeft As Integer

    Private m_szString As String

    ''' <summary>
    ''' Pixel advance of one character, measured from the grid font; the conversions between pixels
    ''' and character numbers divide or multiply by it.
    ''' </summary>
    Private m_sCharWidth As Single
    Private m_sCharBuffer As Single

    ''' <summary>
    ''' Break positions stored as character number for both key and value, so enumeration and
    ''' GetByIndex give ascending order.
    ''' </summary>
    Private m_objSortedPositions As New System.Collections.SortedList

    ''' <summary>
    ''' Color for break lines and arrows, applied in both the header and the text rows regardless of
    ''' the grid styles.
    ''' </summary>
    Private m_objColorBorder As System.Drawing.Color = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)

#End Region

End Class
