Imports GARMEREX.TPP.Business.Scoring
Imports GARMEREX.TPP.Infrastructure
Imports DataDynamics.ActiveReports.Document
Imports DataDynamics.ActiveReports
Imports System.Drawing

''' <summary>
''' Builds the printed document itself. Two scorecards are stacked on each landscape page, and pages
''' are added to Document.Pages directly instead of coming from report sections.
''' </summary>
Friend Class rptScoreCard
    Inherits ActiveReport

#Region " ActiveReports Designer generated code "

    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing

    'NOTE: The following procedure is required by the ActiveReports Designer
    'It can be modified using the ActiveReports Designer.
    'Do not modify it using the code editor.
    Public Sub InitializeReport()
        ' The layout is loaded from an embedded resource named by this fixed string, so renaming
        ' the namespace or class, or moving the file, has to keep this name in step.
        Me.LoadLayout(Me.GetType, "GARMEREX.TPP.ScoreCards.rptScoreCard.rpx")
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
    End Sub

#End Region

#Region " Class Private Member Variables "

    '***************************************************
    ' Class Private Member Variables
    Private m_sTop As Single
    '***************************************************

#End Region

#Region " Class Constructors and Destructors "

    '***************************************************
    ' Class Constructors and Destructors
    Public Sub New(ByVal objScoreCardEngine As CTppScoreCardEngine, _
                        ByVal obj As CScoreCardPrintJob)
        MyBase.New()

        '****************************
        ' Initialize Report Layout
        InitializeReport()

        '****************************
        ' Save Reference and generate report
        m_objScoreCardPrintJob = obj
        ' The job and the engine must both be assigned before GenerateReport, which reads both of
        ' them.
        m_objScoreCardEngine = objScoreCardEngine
        ' All pages are built inside the constructor. The print job is disposed at the end of
        ' GenerateReport, so this report cannot lay out the same job again.
        GenerateReport()

        '***************************
        ' End Class Constructors and Destructors
        '***************************
    End Sub

#End Region

#Region " Class Private Methods "

    '***************************************************
    ' Class Private Methods

    Private Sub SetupPage(ByVal pg As Page)

        '*****************************
        ' Initialize Local Variables
        Dim objMargins As DataDynamics.ActiveReports.Document.Margins
        '*****************************

        With pg
            objMargins = .Margins
            objMargins.Top = 0.25
            objMargins.Left = 0.5
            objMargins.Right = 0.5
            objMargins.Bottom = 0.25
            objMargins = Nothing
            ' The page is 11 by 8.5 landscape. The 4.25 used for m_sTop in GenerateReport is half
            ' of this height, so the second card starts halfway down.
            .Orientation = PageOrientation.Landscape
            .Height = 8.5
            .Width = 11
        End With

    End Sub

#End Region

#Region " Class Private Properties "

    '***************************************************
    ' Class Private Properties
    Private m_objScoreCardPrintJob As CScoreCardPrintJob
    Private m_objScoreCardEngine As CTppScoreCardEngine
    '***************************************************

#End Region

#Region " Class Private Functions "

    '***************************************************
    ' Class Private Methods

    Private Sub GenerateReport()

        '*****************************
        ' Initialize Local Variables
        Dim AddNewPage As Boolean
        ' nCounter counts the cards handled so far, and nCount is the total used to scale
        ' progress.
        Dim nCounter As Integer
        Dim nCount As Integer
        Dim pg As Page
        '*****************************

        ' Initialize new page instance
        pg = New Page

        ' Setup all of the page property values used
        ' throughout object
        SetupPage(pg)

        ' Set total count value
        nCount = m_objScoreCardPrintJob.ScoreCards.Count

        ' Loop through all the scorecards in the display container
        Dim ScoreCard As CScoreCard
        ' m_sTop is 0 while the top card is drawn and 4.25 while the bottom card is drawn. Every Y
        ' coordinate below adds it, so one layout serves both halves of the page.
        For Each ScoreCard In m_objScoreCardPrintJob.ScoreCards

            ' Set the side of the scorecard
            Dim nSide As TPPSide = ScoreCard.Side

            ' Get a reference to the elements objScoreCard
            Dim objScoreCardItems As CScoreCardItems = ScoreCard.ScoreCardItems

            ' Loop through all the elements in the element object
            Dim struc As ScorecardBase
            ' Every item type is drawn with offsets added: 0.5 on X, which matches the left margin
            ' set in SetupPage, and m_sTop on Y.
            For Each struc In objScoreCardItems

                ' Indicate that page contains information to be
                ' printed at end of loop unless none is printed
                AddNewPage = True

                ' Get name of current struc object
                Dim s As String = struc.GetType.Name.ToUpper

                ' IF Scorecard Logo Type Structure then...
                ' ELSE IF Scorecard Line Type Structure then...
                ' etc.
                Select Case s
                    ' Items are told apart by their upper-cased type name. A new item type needs
                    ' its own case here, or it is passed over without drawing, although AddNewPage
                    ' is still set.
                    Case "SCORECARDLOGO"
                        Print(CType(struc, Structures.ScorecardLogo), pg)
                    Case "SCORECARDLINE"
                        Print(CType(struc, Structures.ScorecardLine), pg)
                    Case "SCORECARDBOX"
                        Print(CType(struc, Structures.ScorecardBox), pg)
                    Case "SCORECARDTEXTITEM"
                        Print(CType(struc, Structures.ScorecardTextItem), pg)
                    Case "SCORECARDPACE"
                        Print(CType(struc, Structures.ScorecardPace), pg, nSide)
                    Case "SCORECARDPLAYER"
                        Print(CType(struc, Structures.ScorecardPlayer), pg, nSide)
                    Case "SCORECARDTEAM"
                        Print(CType(struc, Structures.ScorecardTeam), pg, nSide)
                    Case "SCORECARDSTATISTIC"
                        ' Statistic rows take the blank-diagonal setting, marker rows take the
                        ' marker setting, and plain hole, tee, par and handicap rows never get
                        ' diagonals.
                        Print(CType(struc, Structures.ScoreCardRow), pg, nSide, m_objScoreCardEngine.DiagonalBlank)
                    Case "SCORECARDMARKER"
                        Print(CType(struc, Structures.ScoreCardRow), pg, nSide, m_objScoreCardEngine.DiagonalMarker)
                    Case "SCORECARDHOLE", "SCORECARDTEE", "SCORECARDPAR", "SCORECARDHCP"
                        Print(CType(struc, Structures.ScoreCardRow), pg, nSide, False)
                End Select
            Next

            ' Check to see if next object should start on same
            ' row or on new page
            If (m_sTop > 0) Then

                ' Indicate that a new page should be printed
                Document.Pages.Add(pg)
                ' After the bottom card the filled page is added and a fresh page starts at the
                ' top. For example, three cards give one page holding cards 1 and 2, and a second
                ' page holding card 3.
                AddNewPage = False

                ' Instantiate object to construct information on
                pg = New Page

                ' Setup page properties
                SetupPage(pg)

                ' Initialize top value
                m_sTop = 0

            Else

                ' Set top
                m_sTop = 4.25

            End If

            ' Increment counter
            nCounter += 1
            ' Maps this loop onto the 75 to 100 range of overall progress. For example, 2 of 4
            ' cards gives 0.5 * 25 = 12.5, which Convert.ToInt32 rounds to even as 12, so 87 is
            ' reported. With no cards the loop never runs, so there is no division by zero.
            m_objScoreCardEngine.ScorecardProgressChanged("Printing Scorecards...", Convert.ToInt32((nCounter / nCount) * 25) + 75)

        Next

        ' Add the last page if it holds content
        If AddNewPage Then
            ' Only true when the last card went on the top half, so the half-filled final page
            ' would otherwise be lost.
            Document.Pages.Add(pg)
        End If

        ' Dispose of the print job
        m_objScoreCardPrintJob.Dispose()
        ' The job is released here, and nothing reads it after this point.
        m_objScoreCardPrintJob = Nothing

    End Sub

    Private Sub rptScoreCard_ReportEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ReportEnd
        ' Removes whatever page is last in the document once the report run ends, after all pages
        ' from GenerateReport were added.
        Document.Pages.RemoveAt(Document.Pages.Count - 1)
    End Sub

    ' Prints a Row type information instance
    Private Sub Print(ByVal struc As Structures.ScoreCardRow, _
                        ByRef pg As Page, _
                        ByVal nSide As TPPSide, _
                        ByVal bDiagonal As Boolean)

        '*****************************
        ' Initialize Local Variables
        Dim i As Integer
        '*****************************

        With struc

            ' Setup the layout of the row
            .SetupLayout(nSide)

            ' Loop through all the elements in each row object
            Print(.Caption, struc, struc.Top + m_sTop, struc.Height, struc.BackColor, struc.ForeColor, pg, False)
            ' Cells are drawn in card order: caption, holes 1 to 9, Out, holes 10 to 18, In,
            ' Total, Net, HCP, ESC. Hole is indexed from 1 to 18. Hidden cells and zero-width
            ' cells are skipped.
            For i = 1 To 9
                If (.Holes(i).Visible AndAlso .Holes(i).Width > 0) Then
                    Print(.Holes(i), struc, struc.Top + m_sTop, struc.Height, struc.BackColor, struc.ForeColor, pg, bDiagonal AndAlso m_objScoreCardEngine.DiagonalHBH)
                End If
            Next
            ' Out and In follow the in/out diagonal setting, while hole cells follow the
            ' hole-by-hole setting. All of these apply only when the row asks for diagonals.
            If (.Out.Visible AndAlso .Out.Width > 0) Then
                Print(.Out, struc, struc.Top + m_sTop, struc.Height, struc.BackColor, struc.ForeColor, pg, bDiagonal AndAlso m_objScoreCardEngine.DiagonalInOut)
            End If
            For i = 10 To 18
                If (.Holes(i).Visible AndAlso .Holes(i).Width > 0) Then
                    Print(.Holes(i), struc, struc.Top + m_sTop, struc.Height, struc.BackColor, struc.ForeColor, pg, bDiagonal AndAlso m_objScoreCardEngine.DiagonalHBH)
                End If
            Next
            If (.In.Visible AndAlso .In.Width > 0) Then
                Print(.In, struc, struc.Top + m_sTop, struc.Height, struc.BackColor, struc.ForeColor, pg, bDiagonal AndAlso m_objScoreCardEngine.DiagonalInOut)
            End If
            ' Total and Net share the total diagonal setting.
            If (.Total.Visible AndAlso .Total.Width > 0) Then
                Print(.Total, struc, struc.Top + m_sTop, struc.Height, struc.BackColor, struc.ForeColor, pg, bDiagonal AndAlso m_objScoreCardEngine.DiagonalTotal)
            End If
            If (.Net.Visible AndAlso .Net.Width > 0) Then
                Print(.Net, struc, struc.Top + m_sTop, struc.Height, struc.BackColor, struc.ForeColor, pg, bDiagonal AndAlso m_objScoreCardEngine.DiagonalTotal)
            End If
            ' HCP and ESC cells never get a diagonal.
            If (.HCP.Visible AndAlso .HCP.Width > 0) Then
                Print(.HCP, struc, struc.Top + m_sTop, struc.Height, struc.BackColor, struc.ForeColor, pg, False)
            End If
            If (.ESC.Visible AndAlso .ESC.Width > 0) Then
                Print(.ESC, struc, struc.Top + m_sTop, struc.Height, struc.BackColor, struc.ForeColor, pg, False)
            End If
        End With
    End Sub

    ' Prints a Pace type information instance
    Private Sub Print(ByVal struc As Structures.ScorecardPace, ByRef pg As Page, ByVal nSide As TPPSide)
        '*****************************
        ' Scorecard Pace Printing

        ' Print start times
        With struc

            ' New way of printing starting times
            ' in Scorecard printing
            ' Pass 1 - Loop through all the elements in
            ' each row object

            ' Use Print method for ScoreCardRow to do Pass 1
            Print(CType(struc, Structures.ScoreCardRow), pg, nSide, False)

        End With

    End Sub

    ' Prints a Team type information instance
    Private Sub Print(ByVal struc As Structures.ScorecardTeam, ByRef pg As Page, ByVal nSide As TPPSide)
        '*****************************
        ' Scorecard Team Printing

        ' Print team
        ' Use Print method for ScoreCardRow to do Pass 1
        Print(CType(struc, Structures.ScoreCardRow), pg, nSide, m_objScoreCardEngine.DiagonalTeam)

        ' Print participants
        Print(CType(struc, Structures.ScorecardParticipant), pg, nSide)

    End Sub

    ' Prints a Player type information instance
    Private Sub Print(ByVal struc As Structures.ScorecardPlayer, ByRef pg As Page, ByVal nSide As TPPSide)
        '*****************************
        ' Scorecard Player Printing/Formatting

        ' Print player
        ' Use Print method for ScoreCardRow to do Pass 1
        Print(CType(struc, Structures.ScoreCardRow), pg, nSide, m_objScoreCardEngine.DiagonalPlayer)

        ' Print participants
        Print(CType(struc, Structures.ScorecardParticipant), pg, nSide)

    End Sub

    ' Prints the starting hole shading and the dots
    ' of a Participant type object
    Private Sub Print(ByVal struc As Structures.ScorecardParticipant, ByRef pg As Page, ByVal nSide As TPPSide)

        '*****************************
        ' Scorecard Participant Printing

        With struc

            ' Shade in the player's first hole if indicated that way
            If (.ShadeStartingHole AndAlso .FirstHole > 0) Then

                ' Setup shaded box for player's starting hole
                Dim nBackColor As Color
                ' Runs after the player or team row is drawn, so the shading and dots land over
                ' the cells already printed. FirstHole must be 1 to 18 for Hole to be indexed, and
                ' 0 turns shading off.
                nBackColor = pg.BackColor
                pg.BackColor = .ShadeStartingHoleColor
                ' The factor is LineWidth / 96. For example, a LineWidth of 3 gives 0.03125.
                ' Inflating by the negative of the factor shrinks the fill rectangle by that much
                ' on every side, so the fill stays inside the cell border.
                Dim sngFactor As Single
                Dim nPenWidth As Short

                ' starting hole
                Dim sh As ScorecardRowItem = .Holes(.FirstHole)

                ' Setup rectangle box
                Dim rct As New RectangleF(sh.Left + 0.5, struc.Top + m_sTop, sh.Width, struc.Height)

                ' Determine the rectangle offset based on the
                ' line width and add width logic
                sngFactor = Convert.ToSingle(.LineWidth / 96)

                ' Inflate rectangle size by sngFactor
                rct.Inflate(-sngFactor, -sngFactor)

                ' Fill in the rectangle box
                pg.FillRect(rct)

                ' Draw a line in diagonal direction
                ' Setup pen width
                If (m_objScoreCardEngine.DiagonalPlayer) Then
                    ' The starting-hole diagonal is drawn with a 1-width pen, and the row pen
                    ' width is put back afterward.
                    nPenWidth = pg.PenWidth
                    pg.PenWidth = 1
                    pg.DrawLine(sh.Left + 0.5 + sh.Width, .Top + m_sTop, sh.Left + 0.5, m_sTop + .Top + .Height)
                    pg.PenWidth = nPenWidth
                End If
                sh = Nothing

                ' Restore page property value
                pg.BackColor = nBackColor

            End If

            ' Loop through all the elements in each row object for printing the dot values
            ' from the Dots Collection Property
            For Counter As Integer = 1 To 18
                ' Without a Dots collection no hole gets dots. When it is present, all 18 holes
                ' are read from it.
                If Not .Dots Is Nothing Then
                    Dim oRowItem As ScorecardRowItem = .Holes(Counter)
                    ' Conditioning values from Dots object if available for printing dots
                    PrintDots(pg, Convert.ToSingle(.Dots(Counter)), oRowItem.Left + 0.5, .Top + m_sTop, oRowItem.Width, .Height)
                    oRowItem = Nothing
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Draws one cell in a fixed order: background fill, then the border, then the optional
    ''' diagonal, then the text. ForeColor serves as both the border colour and the text colour, so
    ''' it is switched to the text colour only after the border is drawn.
    ''' </summary>
    Private Sub Print(ByVal struc As Structures.ScorecardRowItem, _
                        ByVal objParent As Structures.ScoreCardRow, _
                        ByVal Top As Single, _
                        ByVal Height As Single, _
                        ByVal objBackColor As System.Drawing.Color, _
                        ByVal objForeColor As System.Drawing.Color, _
                        ByRef pg As Page, _
                        ByVal bDiagonal As Boolean)

        '*****************************
        ' Initialize Local Variables
        Dim penStyle As PenStyles
        Dim penWidth As Short
        Dim backColor, foreColor As System.Drawing.Color
        Dim s() As String
        '*****************************

        With struc

            '*******************************
            ' Set Printer Object's Font Value
            If (.UseRowFont) Then
                pg.Font = objParent.Font
            Else
                pg.Font = .Font
            End If

            ' Preserve values on current object
            penWidth = pg.PenWidth
            ' The pen, back colour and fore colour are saved here and put back at the end, so each
            ' cell starts from the state the caller left.
            penStyle = pg.PenStyle
            backColor = pg.BackColor
            foreColor = pg.ForeColor

            ' Set BackColor value
            If (.UseRowBackColor) Then
                pg.BackColor = objParent.BackColor
            Else
                pg.BackColor = .BackColor
            End If

            ' Set foreground color value
            If (.UseRowBorderColor) Then
                pg.ForeColor = objParent.BorderColor
            Else
                pg.ForeColor = .BorderColor
            End If

            ' Print the Rectangle for Cell
            pg.FillRect(struc.Left + 0.5, Top, struc.Width, Height)

            ' Set Text Alignment within Cell
            pg.TextAlignment = .TextAlignment
            pg.VerticalTextAlignment = .VerticalTextAlignment

            ' Draw Rectangle Around Cell
            pg.PenWidth = objParent.LineWidth
            ' Border pen width and style always come from the parent row, never from the cell.
            pg.PenStyle = objParent.LineStyle
            pg.DrawRect(.Left + 0.5, Top, .Width, Height)

            ' Print the diagonal line through the cell as a
            ' drill down/marker reference
            If (bDiagonal) Then
                ' The diagonal runs from top-right to bottom-left, using a 1-width pen whatever
                ' the row line width is.
                Dim nPenWidth As Short = pg.PenWidth
                pg.PenWidth = 1
                pg.DrawLine(.Left + 0.5 + .Width, Top, .Left + 0.5, Top + Height)
                pg.PenWidth = nPenWidth
            End If

            ' Set Foreground color within cell
            If (.UseRowForeColor) Then
                pg.ForeColor = objParent.ForeColor
            Else
                pg.ForeColor = .ForeColor
            End If

            ' Print Data Within Cell
            If (.TextAlignment = TextAlignment.Left) Then
                ' This shift comes after the fill and border are drawn, so only the text moves
                ' 0.025 right of the border, not the box.
                .Left += 0.025
            End If

            If (.Text Is Nothing = False) Then

                ' Text containing CRLF is split so DrawText gets one entry per line.
                If (.Text.IndexOf(vbCrLf) >= 0) Then
                    s = Split(.Text, vbCrLf)
                    pg.DrawText(s, .Left + 0.5, Top, .Width, Height)
                Else
                    pg.DrawText(.Text, .Left + 0.5, Top, .Width, Height)
                End If

            End If

            ' Reset object property settings 
            pg.PenWidth = penWidth
            pg.PenStyle = penStyle
            pg.BackColor = backColor
            pg.ForeColor = foreColor

        End With

    End Sub

    ' Prints a Line type information instance
    Private Sub Print(ByVal struc As Structures.ScorecardLine, ByRef pg As Page)

        '*****************************
        ' Initialize Local Variables
        Dim penStyle As PenStyles
        Dim penWidth As Short
        Dim backColor, foreColor As System.Drawing.Color
        '*****************************

        With struc

            ' Preserve values on current object
            penWidth = pg.PenWidth
            penStyle = pg.PenStyle
            backColor = pg.BackColor
            foreColor = pg.ForeColor

            ' Set Background and foreground color
            pg.ForeColor = .LineColor
            pg.PenStyle = .LineStyle
            pg.PenWidth = .LineWidth

            ' Set Foreground color within cell
            pg.DrawLine(.X1 + 0.5, .Y1 + m_sTop, .X2 + 0.5, .Y2 + m_sTop)

            ' Reset object property settings 
            pg.PenWidth = penWidth
            pg.PenStyle = penStyle
            pg.BackColor = backColor
            pg.ForeColor = foreColor

        End With

    End Sub

    ' Prints a Logo type information instance
    Private Sub Print(ByVal struc As Structures.ScorecardLogo, ByRef pg As Page)

        With struc

            ' Print the content of the box
            Print(CType(struc, Structures.ScorecardBox), pg)

            ' Check to see if image exists within the object
            If (m_objScoreCardEngine.Logo(.Logo).ScorecardImage Is Nothing = False) Then
                pg.DrawImage(m_objScoreCardEngine.Logo(.Logo).ScorecardImage, .Left + 0.5, .Top + m_sTop, .Width, .Height)
            End If

        End With

    End Sub

    ' Prints a Box type information instance
    Private Sub Print(ByVal struc As Structures.ScorecardBox, ByRef pg As Page)

        '*****************************
        ' Initialize Local Variables
        Dim intPenWidth As Short
        Dim objPenStyle As PenStyles
        Dim objBackColor, objForeColor As Color
        '*****************************

        With struc

            ' Preserve values on current object
            intPenWidth = pg.PenWidth
            objPenStyle = pg.PenStyle
            objBackColor = pg.BackColor
            objForeColor = pg.ForeColor

            ' Print Rectangle Around Box
            pg.PenWidth = .LineWidth
            pg.ForeColor = .LineColor
            pg.BackColor = .BackColor
            pg.PenStyle = .LineStyle
            pg.DrawRect(.Left + 0.5, .Top + m_sTop, .Width, .Height)

            ' Reset object property settings 
            pg.PenWidth = intPenWidth
            pg.PenStyle = objPenStyle
            pg.BackColor = objBackColor
            pg.ForeColor = objForeColor

        End With

    End Sub

    ' Prints a TextItem type information instance
    Private Sub Print(ByVal struc As Structures.ScorecardTextItem, ByRef pg As Page)

        '*****************************
        ' Initialize Local Variables
        Dim backColor As Color
        Dim objFont As Font
        Dim foreColor As Color
        Dim penStyle As PenStyles
        Dim penWidth As Short
        '*****************************

        With struc

            ' Preserve values on current object
            backColor = pg.BackColor
            foreColor = pg.ForeColor
            objFont = pg.Font

            ' Clear area to be written
            pg.BackColor = .BackColor
            pg.FillRect(.Left + 0.5, .Top + m_sTop, .Width, .Height)

            ' Print the rectangle border if required
            If (.LineStyle <> 0) Then

                penStyle = pg.PenStyle
                penWidth = pg.PenWidth

                pg.PenStyle = .LineStyle
                pg.PenWidth = 1
                ' The text item border always uses a 1-width pen with BorderColor. A LineStyle of
                ' 0 means no border.
                pg.ForeColor = .BorderColor
                pg.DrawRect(.Left + 0.5, .Top + m_sTop, .Width, .Height)

                pg.PenStyle = penStyle
                pg.PenWidth = penWidth

            End If

            ' Set Printer Object's Font Value
            If (.Font Is Nothing = False) Then
                pg.Font = .Font
            End If

            ' Set Format
            pg.ForeColor = .ForeColor
            pg.BackColor = .BackColor

            ' Set Text Alignment within Cell
            pg.TextAlignment = .TextAlignment
            pg.VerticalTextAlignment = .VerticalTextAlignment

            ' Add small amount to left side if text alignment is left
            If (.TextAlignment = 0) Then
                ' A TextAlignment of 0 is tested as left alignment, and the text is nudged 0.025
                ' right just as in row cells.
                .Left += 0.025
            End If

            ' Print data within cell
            pg.DrawText(String.Format("{0}{1}", .TextStatic, .Text), .Left + 0.5, .Top + m_sTop, .Width, .Height)

            ' Reset object property settings 
            pg.BackColor = backColor
            pg.ForeColor = foreColor
            pg.Font = objFont

        End With

    End Sub

    ''' <summary>
    ''' Dots is signed. The whole part gives the count of symbols, with crosses for negative values
    ''' and filled circles for positive ones. Any fraction adds one more slot holding a small
    ''' fraction mark. Each symbol is 10/180 wide, and the space left over is split into equal gaps
    ''' around them. For example, a Width of 0.36 with Dots = 2 gives (0.36 - 0.111) / 3 = 0.083 per
    ''' gap.
    ''' </summary>
    Private Sub PrintDots(ByRef pg As Page, _
    ByVal Dots As Single, ByVal Left As Single, ByVal Top As Single, _
    ByVal Width As Single, ByVal Height As Single)

        '**********************************
        '   This function prints the dot markers of a hole
        '


        '*******************************
        ' Prints Dot
        Dim n As Integer
        Dim sngBoxWidth As Single
        Dim nNumBoxes, nNumFraction As Integer
        Dim ptrFont As Font
        Dim sDash As String


        ' Setup pen width for dot printing
        pg.PenWidth = 2

        ' Get the number of boxes assessed
        ' Increase number of boxes assessed by one if a fraction
        ' exists
        nNumBoxes = Math.Abs(Fix(Dots))
        ' Fix truncates toward zero and Int floors, so -1.5 gives one whole symbol plus a fraction
        ' slot. With Dots = 0 nothing is drawn.
        If (Dots - Int(Dots)) <> 0 Then
            nNumFraction = 1
        End If

        ' Determine how big each box will be
        sngBoxWidth = (Width - ((nNumBoxes + nNumFraction) * (10.0F / 180.0F))) / _
        (nNumBoxes + nNumFraction + 1)

        ' Run through boxes
        For n = 1 To nNumBoxes

            ' Advance the link
            Left = Left + sngBoxWidth

            ' Draw the dot
            If (Dots < 0) Then
                ' A negative value draws a cross from a horizontal and a vertical line, each
                ' 10/180 long and centred 0.0625 below Top.
                pg.DrawLine(Left, Top + 0.0625F, Left + 10.0F / 180.0F, Top + 0.0625F)
                pg.DrawLine(Left + 5.0F / 180.0F, Top + (0.0625F - 5.0F / 180.0F), _
                             Left + 5.0F / 180.0F, Top + (0.0625F + 5.0F / 180.0F))
            ElseIf (Dots > 0) Then
                ' Positive dots are filled black. BackColor is left black when this method
                ' returns.
                pg.BackColor = Color.Black
                pg.DrawEllipse(Left, Top + 7.5F / 180.0F, 10.0F / 180.0F, 10.0F / 180.0F)
            End If

            ' Advance link this amount
            Left = Left + 10.0F / 180.0F

        Next

        ' Write fraction after full boxes
        If (nNumFraction > 0) Then

            ' Advance the link half distance
            If (nNumBoxes) Then
                ' After whole symbols the fraction sits half a gap further on. With no whole
                ' symbols it takes a full gap from the cell edge.
                Left = Left + sngBoxWidth / 2
            Else
                Left = Left + sngBoxWidth
            End If

            ' Preserve font on current object
            ptrFont = pg.Font

            ' Set font on print portion of dash
            pg.Font = New Font(pg.Font.FontFamily, 7)

            pg.TextAlignment = TextAlignment.Left
            ' The fraction mark is drawn in a 7-point font, and a leading + marks negative values.
            sDash = System.Convert.ToChar(&HBD)
            If (Dots < 0) Then
                sDash = "+" + sDash
            End If
            pg.VerticalTextAlignment = VerticalTextAlignment.Top
            pg.DrawText(sDash, Left, CType(Top + 0.02, Single), Width, Height)

            ' Reset object property settings
            pg.Font = ptrFont

        End If

        ' Pen width always ends at 1 here, whatever it was on entry.
        pg.PenWidth = 1

    End Sub

    Private Sub PrintAnalogPace(ByVal sLeft As Single, ByVal sTopp As Single, _
                ByVal sWidth As Single, ByVal sHeight As Single, _
                ByVal szTime As String, ByVal pg As Page)

        Dim sngAngle As Single
        Dim nCount As Integer
        Dim nMinutes As Single

        If (Not IsDate(szTime)) Then
            Exit Sub
        End If

        ' Initialize Backcolor
        pg.BackColor = Color.White
        pg.ForeColor = Color.Black

        ' Convert the string to a date time
        Dim dttime As Date = CDate(szTime)

        ' Calculations
        Dim x1, y1 As Single
        Dim x2, y2 As Single
        Dim sngCenterX, sngCenterY As Single
        Dim sngRadius As Single

        ' Calculation Offsets and Origins etc
        sngCenterX = sLeft + sWidth / 2
        If (sWidth <= sHeight) Then
            sngRadius = 0.9 * sWidth / 2
        Else
            sngRadius = 0.9 * sHeight / 2
        End If
        sngCenterY = sTopp + sHeight / 2
        x1 = Math.Cos(sngAngle) * sngRadius + sngCenterX
        y1 = Math.Sin(sngAngle) * sngRadius + sngCenterY

        ' Print Circle (Pace Chart)
        pg.DrawEllipse(sngCenterX - sngRadius, sngCenterY - sngRadius, 2 * sngRadius, 2 * sngRadius)

        ' Draw tick Marks
        For nCount = 0 To 330 Step 30
            sngAngle = (nCount - 90) * 3.14159 / 180
            x1 = Math.Cos(sngAngle) * 0.9 * sngRadius + sngCenterX
            y1 = Math.Sin(sngAngle) * 0.9 * sngRadius + sngCenterY
            x2 = Math.Cos(sngAngle) * 1 * sngRadius + sngCenterX
            y2 = Math.Sin(sngAngle) * 1 * sngRadius + sngCenterY
            pg.DrawLine(x1, y1, x2, y2)
        Next

        ' Draw Hands
        ' Draw Large Hand (Hour)
        ' Print every 30 degrees (360 degrees divided by 12 hours), then move by 0.5 for each minute
        nMinutes = dttime.Hour * 30 + dttime.Minute * 0.5
        sngAngle = (nMinutes - 90) * 3.14159 / 180
        x2 = Math.Cos(sngAngle) * 0.5 * sngRadius + sngCenterX
        y2 = Math.Sin(sngAngle) * 0.5 * sngRadius + sngCenterY
        pg.DrawLine(sngCenterX, sngCenterY, x2, y2)

        ' Draw Small Hand (Minute)
        ' Print every 6 degrees
        nMinutes = dttime.Minute * 6
        sngAngle = (nMinutes - 90) * 3.14159 / 180
        x2 = Math.Cos(sngAngle) * 0.8 * sngRadius + sngCenterX
        y2 = Math.Sin(sngAngle) * 0.8 * sngRadius + sngCenterY
        pg.DrawLine(sngCenterX, sngCenterY, x2, y2)

    End Sub

#End Region

End Class
