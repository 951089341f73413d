' Lays out golf pairing sheets on ActiveReports pages by drawing text, lines and logos at fixed
' twip positions, in two layouts: BuildSlick156 puts pairing columns and an alphabetical directory
' on the same pages, and BuildSlick312 spreads two pairing sets over three narrow columns per
' page. Each builder loads a CPairingSlickPlayers collection and sorts it by pairing to draw the
' grouped pairings. It then re-sorts the same players alphabetically to draw the directory, and
' finally stamps an amateur legend on every page. Pages are created by the header routines or
' AddPage312 before anything draws on them, so the pairing pass must run before the directory and
' legend. Positions stay in twips (1440 per inch) until they reach the page API, and PrintText
' returns the measured height so each caller can advance its running y position.
Imports GARMEREX.Infrastructure

''' <summary>
''' Build ActiveReport report with which to populate a DataDynamics.ActiveReports.Viewer.Viewer.
''' This class generates a 1-page report:
''' 8.5" X 11" with dimensions reversed (portrait mode)
''' </summary>
Public Class CPairingSlickCanvas

    ''' <summary>
    ''' Roles and responsibilities:
    ''' 1) Provide print region dilineated in twips. A twip is 1/1440 of an inch.
    '''    Also provide methods with which to transform twips and points to inches and pixels.
    ''' 2) Show "tee time / pre-print name / post-print name / number / pre-print name / post-print name"
    ''' </summary>
    Private m_objGraphics As Drawing.Graphics

#Region "Constants"

    ''' <summary>
    ''' Twips are the layout unit throughout: every position and width below is in twips and goes
    ''' through TwipsToInches before reaching the page API, so 720 twips becomes 0.5 in.
    ''' </summary>
    Private Const mc_nTwipsPerInch As Integer = 1440
    ''' <summary>
    ''' A fixed 15 twips per pixel means pixel conversions assume 1440 / 15 = 96 pixels per inch.
    ''' </summary>
    Private Const mc_nTwipsPerPixel As Integer = 15

    ''' <summary>
    ''' Constant expressions with a fractional factor are converted to Integer at compile time: the
    ''' top margin is 0.25 * 1440 = 360 and the other three are 0.5 * 1440 = 720.
    ''' </summary>
    Private Const mc_nMarginTop As Integer = 0.25 * mc_nTwipsPerInch
    Private Const mc_nMarginBottom As Integer = 0.5 * mc_nTwipsPerInch
    Private Const mc_nMarginLeft As Integer = 0.5 * mc_nTwipsPerInch
    Private Const mc_nMarginRight As Integer = 0.5 * mc_nTwipsPerInch

    ''' <summary>
    ''' Printable width for the 156 layout is 7.5 in = 10800 twips; with the 720-twip left margin,
    ''' the right edge sits at x = 11520.
    ''' </summary>
    Private Const mc_nPageWidth As Integer = (7.5 * mc_nTwipsPerInch)

    ''' <summary>
    ''' Vertical band for the pairing columns on each 156 page: groups start at y = 2220 below the
    ''' header, and a column closes before a row would pass y = 10910.
    ''' </summary>
    Private Const mc_nPairingStart As Integer = 2220
    Private Const mc_nPairingEnd As Integer = 10910
    ''' <summary>
    ''' The alphabetical directory occupies the band between the rule at y = 11000 and the rule at y
    ''' = 10.25 in = 14760, under the pairings.
    ''' </summary>
    Private Const mc_nAlphaStart As Integer = 11000
    Private Const mc_nAlphaEnd As Integer = (10.25 * mc_nTwipsPerInch)          '14760

    ''' <summary>
    ''' Each 156 page holds two pairing columns and four directory columns.
    ''' </summary>
    Private Const mc_nPairingCols As Integer = 2
    Private Const mc_nAlphaCols As Integer = 4

    ''' <summary>
    ''' Font sizes are in points and go straight to SetFont.
    ''' </summary>
    Private Const mc_nFontSizeHeader As Integer = 8
    Private Const mc_nFontSizePairing As Integer = 7
    Private Const mc_nFontSizeAlpha As Integer = 6
    Private Const mc_szFont As String = "Arial"

    'Print pairing information on the Available As: Slick Report only.
    '            Print only the "1st" and "10th" tee time for each pairing group.
    Private Const mc_nPairingWidthCol1 As Integer = 810
    ''' <summary>
    ''' Inside one 156 pairing column the widths are round 1 time 810, round 2 time 810, number 450
    ''' and name 3280. The offsets accumulate to 0, 810, 1620 and 2070, so the block is 5350 wide
    ''' and fits in the 5400 twips between the left column at x = 720 and the right column at x =
    ''' 6120.
    ''' </summary>
    Private Const mc_nPairingWidthCol2 As Integer = 810
    Private Const mc_nPairingWidthCol3 As Integer = 450
    Private Const mc_nPairingWidthCol4 As Integer = 3280
    Private Const mc_nPairingOffsetCol1 As Integer = 0
    Private Const mc_nPairingOffsetCol2 As Integer = mc_nPairingWidthCol1
    Private Const mc_nPairingOffsetCol3 As Integer = mc_nPairingOffsetCol2 + mc_nPairingWidthCol2
    Private Const mc_nPairingOffsetCol4 As Integer = mc_nPairingOffsetCol3 + mc_nPairingWidthCol3

    ''' <summary>
    ''' The nominal row height is 15 pixels = 225 twips; it is the height passed to PrintText and
    ''' the step used in the end-of-column tests.
    ''' </summary>
    Private Const mc_nPairingHeight As Integer = 15 * mc_nTwipsPerPixel         '225

    'Order the "Available As: Slick" alphabetical listing report by normalized last name first.
    Private Const mc_nAlphaWidthCol1 As Integer = 450
    ''' <summary>
    ''' A directory entry is a 450-twip number followed by a 2280-twip name starting at offset 450,
    ''' and neighbouring directory columns are placed 2700 apart.
    ''' </summary>
    Private Const mc_nAlphaWidthCol2 As Integer = 2280
    Private Const mc_nAlphaOffsetCol1 As Integer = 0
    Private Const mc_nAlphaOffsetCol2 As Integer = mc_nAlphaWidthCol1

#End Region

#Region "Constants 312 Slick"

    ''' <summary>
    ''' Font sizes for the 312 layout. SlickReportHeader312 uses mc_nFontSizeHeader312 (10 pt),
    ''' declared further down, not mc_nFontSize312Header.
    ''' </summary>
    Private Const mc_nFontSize312Header As Integer = 8
    Private Const mc_nFontSize312Pairing As Integer = 6
    Private Const mc_nFontSize312Alpha As Integer = 6

    ''' <summary>
    ''' The 312 pairing block has times of 570 and 570, a number of 360 and a name of 2250,
    ''' totalling 3750 inside the 3840 spacing between columns.
    ''' </summary>
    Private Const mc_nPairing312WidthCol1 As Integer = 570
    Private Const mc_nPairing312WidthCol2 As Integer = 570
    Private Const mc_nPairing312WidthCol3 As Integer = (0.25 * mc_nTwipsPerInch)   '360
    Private Const mc_nPairing312WidthCol4 As Integer = 2250
    ''' <summary>
    ''' A time column whose round falls on a Wednesday gets 150 extra twips, and the same amount is
    ''' taken from the name column so the block stays 3750 wide.
    ''' </summary>
    Private Const mc_nPairing312WedWidth As Integer = 150
    Private Const mc_nPairing312OffsetCol1 As Integer = 0
    Private Const mc_nPairing312OffsetCol2 As Integer = mc_nPairing312WidthCol1
    Private Const mc_nPairing312OffsetCol3 As Integer = mc_nPairing312OffsetCol2 + mc_nPairing312WidthCol2
    Private Const mc_nPairing312OffsetCol4 As Integer = mc_nPairing312OffsetCol3 + mc_nPairing312WidthCol3

    ''' <summary>
    ''' Row height for the 312 layout is 14 pixels = 210 twips.
    ''' </summary>
    Private Const mc_nPairing312Height As Integer = 14 * mc_nTwipsPerPixel         '210

    'Order the "Available As: Slick" alphabetical listing report by normalized last name first.
    Private Const mc_nAlpha312WidthCol1 As Integer = (0.25 * mc_nTwipsPerInch)     '360
    ''' <summary>
    ''' A 312 directory entry is a 360-twip number and a 1560-twip name, and a new column starts
    ''' every 1920 twips.
    ''' </summary>
    Private Const mc_nAlpha312WidthCol2 As Integer = 1560
    Private Const mc_nAlpha312OffsetCol1 As Integer = 0
    Private Const mc_nAlpha312OffsetCol2 As Integer = mc_nAlpha312WidthCol1

    ''' <summary>
    ''' SlickProduceHeader adds this 30-twip spacing under every group header, in both layouts.
    ''' </summary>
    Private Const mc_n312ColBuffer As Integer = 30

    Private Const mc_nFontSizeHeader312 As Integer = 10

    ''' <summary>
    ''' All four 312 margins are 0.25 in = 360 twips.
    ''' </summary>
    Private Const mc_nMargin312Top As Integer = (0.25 * mc_nTwipsPerInch)
    Private Const mc_nMargin312Bottom As Integer = (0.25 * mc_nTwipsPerInch)
    Private Const mc_nMargin312Left As Integer = (0.25 * mc_nTwipsPerInch)
    Private Const mc_nMargin312Right As Integer = (0.25 * mc_nTwipsPerInch)

    ''' <summary>
    ''' The 312 printable width is 8 in = 11520 twips. It is also used as the report PrintWidth and
    ''' as the right end of the directory rules drawn in SlickReportAlpha.
    ''' </summary>
    Private Const mc_nPageWidth312 As Integer = (8 * mc_nTwipsPerInch)

    ''' <summary>
    ''' A 312 pairing column holds two groups stacked vertically: the first starts at y = 900 and
    ''' the second at y = 8190, while the column divider runs down to y = 15480. No height check is
    ''' made inside either half.
    ''' </summary>
    Private Const mc_nPairingStart312 As Integer = 900
    Private Const mc_nPairingSecondStart312 As Integer = 8190
    Private Const mc_nPairingEnd312 As Integer = 15480

    ''' <summary>
    ''' The 312 directory uses the same vertical range, 900 to 15480, as the pairing columns.
    ''' </summary>
    Private Const mc_nAlphaStart312 As Integer = 900
    Private Const mc_nAlphaEnd312 As Integer = (mc_nPairingEnd312)          '15480

    ''' <summary>
    ''' There are three pairing columns per 312 page, and a new page starts after four directory
    ''' columns.
    ''' </summary>
    Private Const mc_nPairing312Cols As Integer = 3
    Private Const mc_nAlpha312Cols As Integer = 4
#End Region

#Region "Utility"

    ''' <summary>
    ''' Integer division truncates, so 225 twips gives 15 pixels and 230 twips also gives 15.
    ''' </summary>
    Private Function TwipsToPixels(ByVal nTwips As Integer) As Integer
        Return (nTwips \ mc_nTwipsPerPixel)
    End Function
    ''' <summary>
    ''' Inverse of TwipsToPixels for whole pixels: 14 pixels gives 210 twips.
    ''' </summary>
    Private Function PixelsToTwips(ByVal nPixels As Integer) As Integer
        Return (mc_nTwipsPerPixel * nPixels)
    End Function
    ''' <summary>
    ''' The / operator works in Double, so fractions survive: 360 twips gives 0.25 in, and 2220
    ''' gives about 1.5417 in.
    ''' </summary>
    Private Function TwipsToInches(ByVal nTwips As Integer) As Single
        Return Convert.ToSingle((nTwips / mc_nTwipsPerInch))
    End Function
    ''' <summary>
    ''' Convert.ToInt32 rounds to the nearest integer, taking the even one on an exact half. A
    ''' measured 0.1563 in therefore comes back as 225 twips, which is how PrintText reports heights
    ''' in twips.
    ''' </summary>
    Private Function InchesToTwips(ByVal sInches As Single) As Integer
        Return Convert.ToInt32((sInches * mc_nTwipsPerInch))
    End Function

#End Region

#Region "ActiveReports"

    ''' <summary>
    ''' Replaces the page's current font. PrintText measures and draws with whatever font was last
    ''' assigned here, so callers set the font before printing a run of text.
    ''' </summary>
    Private Sub SetFont(ByVal objPage As DataDynamics.ActiveReports.Document.Page, _
                            ByVal nSize As Integer, _
                            ByVal bBold As Boolean, _
                            ByVal bItalic As Boolean, _
                            ByVal bUnderline As Boolean, _
                            Optional ByVal szFont As String = "Arial")

        objPage.Font = Utilities.Drawing.CreateFont(szFont, nSize, bBold, bUnderline, bItalic, False)

    End Sub

    ''' <summary>
    ''' Measures and draws one block of text at (nStartX, nStartY) with width nMaxWidth, and returns
    ''' the height used in twips for the caller to add to its running y. With word wrap the height
    ''' comes from MeasureParagraphHeight at the given width; without it, MeasureText gives the size
    ''' of a single line. nMaxHeight matters only when bRestrictHeight is True; otherwise the full
    ''' measured height is drawn and returned, so a row can grow past its nominal height.
    ''' </summary>
    Private Function PrintText(ByVal objPage As DataDynamics.ActiveReports.Document.Page, _
                            ByVal szText As String, _
                            ByVal nStartX As Integer, ByVal nStartY As Integer, _
                            ByVal nMaxWidth As Integer, ByVal nMaxHeight As Integer, _
                            ByVal nAlign As DataDynamics.ActiveReports.TextAlignment, _
                            Optional ByVal bRestrictHeight As Boolean = False, _
                            Optional ByVal bWordWrap As Boolean = True, _
                            Optional ByVal bDisplay As Boolean = False) As Integer

        'MEASURE
        If ((Not (szText) Is Nothing)) Then
            'Strip leading and trailing spaces for accurate mesurement of height.
            szText = szText.Trim
        End If
        ' Only Height of this size is used later; in the wrap branch Width is left at zero.
        Dim objSize As Drawing.SizeF
        If bWordWrap Then
            objSize.Height = objPage.MeasureParagraphHeight(szText, TwipsToInches(nMaxWidth)).Height
        Else
            objSize = objPage.MeasureText(szText)
        End If

        ' Example: a restricted call with nMaxHeight 120 whose text measures 0.1563 in (225 twips)
        ' is clamped to 120 / 1440 = 0.0833 in, and 120 is returned.
        If bRestrictHeight Then
            If (nMaxHeight < (InchesToTwips(objSize.Height))) Then
                objSize.Height = TwipsToInches(nMaxHeight)
            End If
        End If

        'PRINT
        objPage.TextAlignment = nAlign

        ' The draw box uses the measured or clamped height, not nMaxHeight, so the whole text
        ' shows unless restriction applies.
        objPage.DrawText(szText, TwipsToInches(nStartX), TwipsToInches(nStartY), _
            TwipsToInches(nMaxWidth), objSize.Height)

        'Return the amount of height that the calling class should increment
        Return InchesToTwips(objSize.Height)

    End Function

#End Region

#Region "Report Slick 1 Page"

    ''' <summary>
    ''' Graphic endorsement is left 
    ''' and upper center of report, spanning two columns below pairing info
    ''' </summary>
    ''' <param name="bMarkAmateur">True = append (a) to Amateur names</param>
    Public Function BuildSlick156(ByVal objTPP As TPPPairingSlick, _
                            ByVal objLogo1 As Drawing.Image, _
                            ByVal objLogo2 As Drawing.Image, _
                            ByVal objPairings As BusinessLayer.CPairings, ByVal objRounds As BusinessLayer.CTournamentRounds, _
                            ByVal nRound1 As Integer, ByVal nCourse1 As Integer, _
                            ByVal nRound2 As Integer, ByVal nCourse2 As Integer, _
                            ByVal nName As TPPPairingSlickName, ByVal nNameAlpha As TPPPairingSlickName, _
                            ByVal nDisplay As TPPPairingSlickDetail, ByVal nNumber As TPPPairingSlickNumber, _
                            ByVal szHeader1 As String, ByVal szHeader2 As String, ByVal szHeader3 As String, ByVal szHeader4 As String, _
                            ByVal szHeader5 As String, ByVal szHeader6 As String, ByVal szHeader7 As String, ByVal szHeader8 As String, _
                            ByVal bMarkAmateur As Boolean) As DataDynamics.ActiveReports.ActiveReport

        ' Builds the one-set report. Players for both round/course pairs are loaded once and drawn
        ' in pairing order. The same players are then re-sorted and listed alphabetically in the
        ' lower band of the same pages, and the legend comes last. Progress is reported at 0, 40,
        ' 50, 75 and 100 before it is reset.
        Dim rpt As New DataDynamics.ActiveReports.ActiveReport
        ' Report margins are 0.5 in left, right and bottom and 0.25 in top; SlickReportHeader
        ' gives each page it creates these same margins.
        rpt.PageSettings.Margins.Left = TwipsToInches(mc_nMarginLeft)
        rpt.PageSettings.Margins.Top = TwipsToInches(mc_nMarginTop)
        rpt.PageSettings.Margins.Right = TwipsToInches(mc_nMarginRight)
        rpt.PageSettings.Margins.Bottom = TwipsToInches(mc_nMarginBottom)
        ' The wait cursor is turned on here and turned off again just before the return.
        modTPPPairingSlick.SetWaitCursor(True)

        objTPP.SetProgressBar("Building Report", 0)

        ' Not bSameCourse feeds the bMultipleCourse parameter of SlickReportPairings. The club
        ' lookup in SlickProduceHeader therefore runs only when the course numbers differ.
        Dim bSameRound As Boolean = (nRound1 = nRound2)
        Dim bSameCourse As Boolean = (nCourse1 = nCourse2)

        'Results can reside in multiple pages, represented in a Canvas
        Dim objResults As New CPairingSlickPlayers
        ' Initialize gathers the players for both round/course pairs into one collection. The
        ' drawing routines read PairingGroupMemberRound1 for every player, and
        ' PairingGroupMemberRound2 whenever two rounds or multiple courses are shown, without null
        ' checks.
        objResults.Initialize(objPairings, objRounds, nRound1, nCourse1, nRound2, nCourse2)
        objTPP.SetProgressBar("Building Report", 40)

        'PAIRING INFO
        Dim objSort As New CPairingSlickPlayerSort(CPairingSlickPlayerSort.SortOptions.Pairing)    '0-> by pairing
        ' SlickReportPairings reacts to changes of tee, wave and time in the order players arrive:
        ' it opens a new column at each tee or wave change, so this order must keep each group's
        ' players together.
        objResults.Sort(objSort)
        objTPP.SetProgressBar("Building Report", 50)

        ' bSameRound becomes b1Round downstream. When both rounds are the same, each group gets
        ' one header stack and one tee time spanning both time columns (810 + 810 = 1620 twips)
        ' instead of one per round.
        SlickReportPairings(objLogo1, objLogo2, rpt, objResults, nName, nDisplay, nNumber, _
                            bSameRound, _
                            szHeader1, szHeader2, szHeader3, szHeader4, szHeader5, szHeader6, szHeader7, szHeader8, _
                            Not bSameCourse, bMarkAmateur)
        objTPP.SetProgressBar("Building Report", 75)

        'ALPHA
        objSort = New CPairingSlickPlayerSort(CPairingSlickPlayerSort.SortOptions.Alpha)
        ' The directory runs after the pairings because SlickReportAlpha draws into the pages
        ' SlickReportPairings created and only appends a page when it runs out of them.
        objResults.Sort(objSort)
        SlickReportAlpha(objLogo1, objLogo2, rpt, objResults, nNameAlpha, nNumber, _
                        szHeader1, szHeader2, szHeader3, szHeader4, szHeader5, szHeader6, szHeader7, szHeader8, _
                        bMarkAmateur)
        objTPP.SetProgressBar("Building Report", 100)
        objTPP.SetProgressBar(Nothing, 0)

        'LEGEND
        SlickReportLegend(rpt, mc_nPageWidth, bMarkAmateur)

        'Return the new, populated report
        modTPPPairingSlick.SetWaitCursor(False)

        Return rpt

    End Function

#End Region

#Region "Report Slick 4 Page"

    ''' <summary>
    ''' Builds the two-set report. Both pages and their headers are created first, then set 1 is
    ''' drawn from the third column of page 0 and continues onto page 1 when it needs more columns.
    ''' Set 2 starts in the second column of page 1. Finally, the players of both sets are merged
    ''' and listed alphabetically from the left of page 0.
    ''' </summary>
    Public Function BuildSlick312(ByVal objTPP As TPPPairingSlick, _
                            ByVal objLogo1 As Drawing.Image, _
                            ByVal objLogo2 As Drawing.Image, _
                            ByVal objPairings As BusinessLayer.CPairings, ByVal objRounds As BusinessLayer.CTournamentRounds, _
                            ByVal nRound1_1 As Integer, ByVal nCourse1_1 As Integer, _
                            ByVal nRound2_1 As Integer, ByVal nCourse2_1 As Integer, _
                            ByVal nRound1_2 As Integer, ByVal nCourse1_2 As Integer, _
                            ByVal nRound2_2 As Integer, ByVal nCourse2_2 As Integer, _
                            ByVal nName As TPPPairingSlickName, ByVal nNameAlpha As TPPPairingSlickName, _
                            ByVal nDisplay As TPPPairingSlickDetail, ByVal nNumber As TPPPairingSlickNumber, _
                            ByVal szHeader1 As String, ByVal szHeader2 As String, ByVal szHeader3 As String, ByVal szHeader4 As String, _
                            ByVal bMarkAmateur As Boolean) As DataDynamics.ActiveReports.ActiveReport


        Dim rpt As New DataDynamics.ActiveReports.ActiveReport
        Dim objResults1 As CPairingSlickPlayers
        Dim objResults2 As CPairingSlickPlayers
        Dim objSort As CPairingSlickPlayerSort

        modTPPPairingSlick.SetWaitCursor(True)

        ''******************************************************************************
        '/// Page Set Up
        ''******************************************************************************

        rpt.PageSettings.Margins.Left = TwipsToInches(mc_nMargin312Left)
        rpt.PageSettings.Margins.Right = TwipsToInches(mc_nMargin312Right)
        rpt.PageSettings.Margins.Bottom = TwipsToInches(mc_nMargin312Bottom)
        rpt.PageSettings.Margins.Top = TwipsToInches(mc_nMargin312Top)
        rpt.PrintWidth = TwipsToInches(mc_nPageWidth312)

        ''******************************************************************************
        '/// Build Pages
        ''******************************************************************************

        AddPage312(rpt)
        ' Pages 0 and 1 are added before any drawing because SlickReportPairings312 picks pages by
        ' index and never creates them; page 0 gets headers 1 and 2, and page 1 gets headers 3 and
        ' 4.
        SlickReportHeader312(rpt, objLogo1, objLogo2, 0, szHeader1, szHeader2)

        AddPage312(rpt)

        SlickReportHeader312(rpt, objLogo1, objLogo2, 1, szHeader3, szHeader4)

        objTPP.SetProgressBar("Building Report", 0)

        ''******************************************************************************
        '/// Build report
        ''******************************************************************************

        objSort = New CPairingSlickPlayerSort(CPairingSlickPlayerSort.SortOptions.Pairing)

        objResults1 = New CPairingSlickPlayers
        objResults1.Initialize(objPairings, objRounds, nRound1_1, nCourse1_1, nRound2_1, nCourse2_1)
        ' Each set is sorted by pairing before drawing, since the group logic reacts to changes of
        ' tee, wave and time in sequence.
        objResults1.Sort(objSort)

        objTPP.SetProgressBar("Building Report", 20)

        ' Arguments 0 and 2 mean page 0 with nCol primed to 1, so the first group lands in column
        ' index 2 at x = 360 + 2 * 3840 = 8040. The literal 0 passed for the ByRef position
        ' counter is a temporary, so positions restart at 1 in each call.
        SlickReportPairings312(rpt, objResults1, 0, 2, 0, nName, nDisplay, nNumber, nRound1_1 = nRound2_1, bMarkAmateur)

        objTPP.SetProgressBar("Building Report", 40)

        objResults2 = New CPairingSlickPlayers
        objResults2.Initialize(objPairings, objRounds, nRound1_2, nCourse1_2, nRound2_2, nCourse2_2)

        objTPP.SetProgressBar("Building Report", 60)

        ' The pairing sorter created for set 1 is reused for set 2.
        objResults2.Sort(objSort)
        ' Set 2 primes nCol to 0 on page 1, so its first group goes into column index 1 at x = 360
        ' + 3840 = 4200. Only the two pages made above exist, and this routine adds none, so both
        ' sets must fit in the columns those pages offer.
        SlickReportPairings312(rpt, objResults2, 1, 1, 0, nName, nDisplay, nNumber, nRound1_2 = nRound2_2, bMarkAmateur)

        objTPP.SetProgressBar("Building Report", 80)

        ' Merge folds set 2's players into objResults1, and the directory below is drawn from
        ' objResults1.
        objResults1.Merge(objResults2)

        'ALPHA
        objSort = New CPairingSlickPlayerSort(CPairingSlickPlayerSort.SortOptions.Alpha)
        objResults1.Sort(objSort)
        ' SlickReportAlpha312 starts on page 0 and adds pages through AddPage312 once four columns
        ' are full; those extra pages get no header.
        SlickReportAlpha312(rpt, objResults1, nNameAlpha, nNumber, bMarkAmateur)

        'LEGEND
        SlickReportLegend(rpt, mc_nPageWidth312, bMarkAmateur)

        objTPP.SetProgressBar("Building Report", 100)
        objTPP.SetProgressBar(Nothing, 0)

        'Return the new, populated report
        modTPPPairingSlick.SetWaitCursor(False)

        Return rpt

    End Function
    ''' <summary>
    ''' Draws the 312 header on an existing page chosen by index: optional one-inch logos at the top
    ''' left and top right, then two bold 10 pt lines centered between them. Example with both
    ''' logos: text starts at x = 360 + 1440 = 1800 and is 11520 + 360 - 1800 - 1440 = 8640 wide,
    ''' ending at 10440 where the right logo begins.
    ''' </summary>
    Private Sub SlickReportHeader312(ByVal rpt As DataDynamics.ActiveReports.ActiveReport, _
                                ByVal objLogo1 As Drawing.Image, ByVal objLogo2 As Drawing.Image, ByVal nPage As Integer, _
                                ByVal szHeader1 As String, ByVal szHeader2 As String)

        Dim objPage As DataDynamics.ActiveReports.Document.Page = rpt.Document.Pages(nPage)

        'Start each page with PAGE HEADER, which can contain up to two images and several lines of text.
        'Page: Get left-most x-y coords for printing
        Dim nLeft As Integer = mc_nMargin312Left

        Dim nLogoWidth2 As Integer = 0

        'Consider logos and get them on the page
        If (Not (objLogo1 Is Nothing)) Then
            objPage.DrawImage(objLogo1, TwipsToInches(mc_nMargin312Left), TwipsToInches(mc_nMargin312Top), 1, 1)
            ' The text start moves one inch right, past the left logo.
            nLeft += mc_nTwipsPerInch
        End If
        If (Not (objLogo2 Is Nothing)) Then
            ' The right logo's x is 11520 - (1440 - 360) = 10440 twips, so the one-inch image ends
            ' at 11880, the printable right edge (360 + 11520).
            objPage.DrawImage(objLogo2, TwipsToInches(mc_nPageWidth312 - (mc_nTwipsPerInch - mc_nMargin312Right)), TwipsToInches(mc_nMargin312Top), 1, 1)
            nLogoWidth2 = mc_nTwipsPerInch
        End If

        Dim nHeaderWidth As Integer = mc_nPageWidth312 + mc_nMargin312Left - nLeft - nLogoWidth2
        Dim nTop As Integer = mc_nMargin312Top

        'now print the header lines
        SetFont(objPage, mc_nFontSizeHeader312, True, False, False, mc_szFont)

        ' The 180 height is not enforced because bRestrictHeight defaults to False, so each line
        ' advances by its measured height.
        nTop += PrintText(objPage, szHeader1, nLeft, nTop, nHeaderWidth, 180, DataDynamics.ActiveReports.TextAlignment.Center)
        nTop += PrintText(objPage, szHeader2, nLeft, nTop, nHeaderWidth, 180, DataDynamics.ActiveReports.TextAlignment.Center)

    End Sub

#End Region

#Region "Report Slick 1 Page"

    ''' <summary>
    ''' When bShow is True, stamps the amateur note on every page in the report at that moment, so
    ''' it has to run after all pages exist. The note is one unwrapped 6 pt line at y = 14820,
    ''' starting at x = 720 and centered across nPageWidth, with its height capped at 120 twips.
    ''' </summary>
    Private Sub SlickReportLegend(ByVal objRpt As DataDynamics.ActiveReports.ActiveReport, ByVal nPageWidth As Integer, ByVal bShow As Boolean)
        If bShow Then
            Dim objPage As DataDynamics.ActiveReports.Document.Page
            For Each objPage In objRpt.Document.Pages
                SetFont(objPage, 6, False, False, False)
                PrintText(objPage, "(a) - Denotes Amateur", 720, 14820, nPageWidth, 120, DataDynamics.ActiveReports.TextAlignment.Center, True, False)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Lists players in their current alphabetical order in up to four columns of the 11000 to
    ''' 14760 band on each 156 page, starting at page 0 and walking forward through the pages the
    ''' pairing pass made. Each entry is a number and a name, with an underlined initial-letter
    ''' heading whenever the first letter changes. In this routine nH is the x position and nV is
    ''' the y position.
    ''' </summary>
    Private Sub SlickReportAlpha(ByVal objLogo1 As Drawing.Image, ByVal objLogo2 As Drawing.Image, _
                                    ByVal rpt As DataDynamics.ActiveReports.ActiveReport, _
                                    ByVal objResults As CPairingSlickPlayers, _
                                    ByVal nName As TPPPairingSlickName, ByVal nNumber As TPPPairingSlickNumber, _
                                    ByVal szHeader1 As String, ByVal szHeader2 As String, ByVal szHeader3 As String, ByVal szHeader4 As String, _
                                    ByVal szHeader5 As String, ByVal szHeader6 As String, ByVal szHeader7 As String, ByVal szHeader8 As String, _
                                    ByVal bMarkAmateur As Boolean)
        'set up the variables to deal with the page
        Dim nPage As Integer = 0
        ' Starting at mc_nAlphaCols forces a page on the first player.
        Dim nNumCols As Integer = mc_nAlphaCols

        Dim nV As Integer
        Dim nH As Integer
        Dim nIncr As Integer
        Dim nNumberPrint As Integer
        Dim szLastLetter As String

        Dim objPage As DataDynamics.ActiveReports.Document.Page = Nothing
        Dim szName As String
        Dim objPlayer As CPairingSlickPlayer

        For Each objPlayer In objResults
            szName = modTPPPairingSlick.PairingSlickName(objPlayer.Player, nName, False)
            nNumberPrint = modTPPPairingSlick.PairingSlickNumber(objPlayer, nNumber)
            'Create a page
            If nNumCols = mc_nAlphaCols Then
                ' Count <= nPage means the wanted index is past the end. SlickReportHeader then
                ' appends a new headed page, which takes index nPage.
                If rpt.Document.Pages.Count <= nPage Then
                    SlickReportHeader(rpt, objLogo1, objLogo2, szHeader1, szHeader2, szHeader3, szHeader4, szHeader5, szHeader6, szHeader7, szHeader8)
                End If

                objPage = rpt.Document.Pages.Item(nPage)
                ' nPage moves on after the page is taken, so the next page change goes to the
                ' following index.
                nPage += 1


                'DRAW FIXED LINES
                objPage.DrawLine(TwipsToInches(720), TwipsToInches(mc_nAlphaStart), TwipsToInches(4620), TwipsToInches(mc_nAlphaStart))
                ' The top rule is drawn in two pieces, 720 to 4620 and 7620 to 11520, leaving a
                ' gap where the 3000-wide centered title sits at x = 4620. The bottom rule spans
                ' 720 to 11520 at y = 14760. The right end uses mc_nPageWidth312 (11520), which
                ' matches the 156 right edge of 720 + 10800.
                objPage.DrawLine(TwipsToInches(7620), TwipsToInches(mc_nAlphaStart), TwipsToInches(mc_nPageWidth312), TwipsToInches(mc_nAlphaStart))
                objPage.DrawLine(TwipsToInches(720), TwipsToInches(mc_nAlphaEnd), TwipsToInches(mc_nPageWidth312), TwipsToInches(mc_nAlphaEnd))

                SetFont(objPage, mc_nFontSizeAlpha, False, False, False)
                ' The title is printed just above the rule at y = 10940; the nMaxHeight of 0 has
                ' no effect because height is not restricted.
                PrintText(objPage, "ALPHABETICAL DIRECTORY OF PLAYERS", 4620, 10940, 3000, 0, DataDynamics.ActiveReports.TextAlignment.Center)

                'INITIAL SEARCH
                nNumCols = 0
                ' Column 0 starts at x = 720, and entries start at y = 11150, 150 twips under the
                ' rule.
                nH = 720
                nV = 11150
                SetFont(objPage, mc_nFontSizeAlpha, False, False, False)
            End If

            ' szLastLetter starts as Nothing, and String.Compare ranks Nothing below any string,
            ' so the first player always gets a letter heading. The comparison ignores case, so
            ' 'a' and 'A' share one heading. Substring(0, 1) needs a name with at least one
            ' character; an empty name throws.
            If (String.Compare(szName.Substring(0, 1), szLastLetter, True) <> 0) Then
                szLastLetter = szName.Substring(0, 1)
                ' The last SetFont argument is the underline flag, so the heading letter is
                ' underlined, and the next SetFont restores the plain font.
                SetFont(objPage, mc_nFontSizeAlpha, False, False, True)
                nIncr = PrintText(objPage, szLastLetter, nH + mc_nAlphaOffsetCol2, nV, mc_nAlphaWidthCol2, 225, DataDynamics.ActiveReports.TextAlignment.Left)
                nV += nIncr
                SetFont(objPage, mc_nFontSizeAlpha, False, False, False)
            End If
            'print number
            PrintText(objPage, nNumberPrint.ToString, nH, nV, mc_nAlphaWidthCol1, 225, DataDynamics.ActiveReports.TextAlignment.Left)
            'print name
            nIncr = PrintText(objPage, szName, nH + mc_nAlphaOffsetCol2, nV, mc_nAlphaWidthCol2, 225, DataDynamics.ActiveReports.TextAlignment.Left)
            ' Only the name's height advances y, and the number shares the same row. A name that
            ' wraps to two lines therefore pushes the next entry down by both lines.
            nV += nIncr

            'check for end of page
            If nV + mc_nPairingHeight > mc_nAlphaEnd Then
                ' A column ends once y + 225 would pass 14760, that is, when y exceeds 14535.
                ' Columns sit at x = 720, 3420, 6120 and 8820. After the fourth column nNumCols is
                ' 4 and x would be 11520, but the next player enters the page branch first, which
                ' resets both x and y.
                nNumCols += 1
                nV = 11150
                nH = 720 + 2700 * nNumCols
            End If
        Next

    End Sub
    ''' <summary>
    ''' Draws the 156 pairing groups. Each tee/wave group begins a new column headed by
    ''' SlickProduceHeader, with two columns per page at x = 720 and x = 6120; every other column
    ''' appends a new headed page through SlickReportHeader. Player rows come from SlickProduceData,
    ''' which shows the tee time only on the first row of each time. The loop also stores 1, 2, 3
    ''' and so on in PairingPosition, in drawing order.
    ''' </summary>
    Private Sub SlickReportPairings(ByVal objLogo1 As Drawing.Image, ByVal objLogo2 As Drawing.Image, _
                                    ByVal rpt As DataDynamics.ActiveReports.ActiveReport, _
                                    ByVal objResults As CPairingSlickPlayers, _
                                    ByVal nName As TPPPairingSlickName, ByVal nDisplay As TPPPairingSlickDetail, ByVal nNumber As TPPPairingSlickNumber, _
                                    ByVal b1Round As Boolean, _
                                    ByVal szHeader1 As String, ByVal szHeader2 As String, ByVal szHeader3 As String, ByVal szHeader4 As String, _
                                    ByVal szHeader5 As String, ByVal szHeader6 As String, ByVal szHeader7 As String, ByVal szHeader8 As String, _
                                    ByVal bMultipleCourse As Boolean, _
                                    ByVal bMarkAmateur As Boolean)

        Dim bGroupNew As Boolean
        Dim tTime As DateTime = New DateTime
        ' Starting at mc_nPairingCols makes the first new group open a page, since 2 + 1 = 3 >= 2.
        Dim nNumCols As Integer = mc_nPairingCols
        Dim nNewTop As Integer
        Dim nNewLeft As Integer
        Dim bNewPair As Boolean
        Dim nIncr As Integer
        ' nV here is the running PairingPosition counter starting at 1, not a y position.
        Dim nV As Integer = 1
        Dim nTee As Integer
        Dim nWave As Integer
        Dim objPage As DataDynamics.ActiveReports.Document.Page = Nothing
        Dim objGroup As BusinessLayer.CPairingGroup

        Dim objPlayer As CPairingSlickPlayer
        For Each objPlayer In objResults

            objPlayer.PairingPosition = nV
            nV += 1
            bGroupNew = False

            objGroup = objPlayer.PairingGroupMemberRound1.Group

            ' bNewPair can already be True from the overflow test at the end of the previous
            ' iteration. In that case the comparison is skipped, and a new column starts even
            ' though tee and wave are unchanged, with the group header printed again at its top.
            If Not bNewPair Then
                Dim bSameGroup As Boolean = (objGroup.Tee = nTee) AndAlso (objGroup.Wave.Wave = nWave)
                bNewPair = (Not bSameGroup)
            End If

            If bNewPair Then
                'New tee/wave group
                nTee = objGroup.Tee
                nWave = objGroup.Wave.Wave
                bGroupNew = True
                nNumCols += 1
                ' Columns alternate between 0 (left, on a new page) and 1 (right). Example: the
                ' first group gives 3, reset to 0, with a new page at x = 720; the second gives 1,
                ' x = 6120 on the same page; the third gives 2, reset to 0, on another new page.
                If nNumCols >= mc_nPairingCols Then

                    nNumCols = 0

                    'Make a new page
                    SlickReportHeader(rpt, objLogo1, objLogo2, szHeader1, szHeader2, szHeader3, szHeader4, _
                                szHeader5, szHeader6, szHeader7, szHeader8)

                    ' SlickReportHeader appends, so the last page is the one just created.
                    objPage = rpt.Document.Pages.Item(rpt.Document.Pages.Count - 1)

                    nNewLeft = mc_nMarginLeft
                Else
                    'Next column
                    nNewLeft = (4.25 * mc_nTwipsPerInch)
                End If


                'Print group header
                nNewTop = mc_nPairingStart
                ' The header stack always starts at y = 2220. Its returned height, which includes
                ' the 30-twip buffer, puts the first player row below it.
                nIncr = SlickProduceHeader(objPage, objPlayer, _
                                mc_nFontSizePairing, nTee, nNewLeft, nNewTop, _
                                mc_nPairingWidthCol1, mc_nPairingWidthCol2, mc_nPairingWidthCol3, _
                                mc_nPairingHeight, mc_nPairingWidthCol1, _
                                mc_nPairingOffsetCol3, b1Round, bMultipleCourse)

                nNewTop += nIncr
            End If

            'New time line?
            If (System.DateTime.Compare(tTime, objGroup.Time) <> 0) Then
                bGroupNew = True
                If (Not bNewPair) Then
                    nNewTop += 90
                End If
            End If
            ' The time is stored after the comparison, so the next player is compared with this
            ' group's time.
            tTime = objGroup.Time

            'Print pairing
            SlickProduceData(objPage, objPlayer, bGroupNew, nNewLeft, nNewTop, _
                                                mc_nPairingWidthCol1, mc_nPairingWidthCol2, mc_nPairingWidthCol3, mc_nPairingWidthCol4, _
                                                mc_nPairingWidthCol1, mc_nPairingOffsetCol3, mc_nPairingOffsetCol4, _
                                                mc_nPairingHeight, b1Round, _
                                                nName, nDisplay, nNumber, bMarkAmateur)

            ' Overflow test: when the next row plus a 90-twip gap would pass 10910, that is, once
            ' nNewTop exceeds 10595, the next player opens a new column. nNewTop was advanced
            ' ByRef inside SlickProduceData, so this test uses the position after the row just
            ' drawn.
            bNewPair = (nNewTop + mc_nPairingHeight + 90) > (mc_nPairingEnd)
        Next

    End Sub

    ''' <summary>
    ''' Appends a new 156 page and draws its header: optional one-inch logos in the top corners,
    ''' then eight centered lines. szHeader1 to szHeader4 are bold, 5 and 6 plain, 7 italic and 8
    ''' plain, with 60-twip gaps after 4 and 7. Callers rely on the new page being the last one in
    ''' the document.
    ''' </summary>
    Private Sub SlickReportHeader(ByVal rpt As DataDynamics.ActiveReports.ActiveReport, _
                                            ByVal objLogo1 As Drawing.Image, ByVal objLogo2 As Drawing.Image, _
                                            ByVal szHeader1 As String, ByVal szHeader2 As String, ByVal szHeader3 As String, ByVal szHeader4 As String, _
                                            ByVal szHeader5 As String, ByVal szHeader6 As String, ByVal szHeader7 As String, ByVal szHeader8 As String)

        'Header
        '-------
        'Print, center:
        '   <tournament name>
        '   Pairings as of <date / time of report>

        'Start each page with PAGE HEADER, which can contain up to two images and several lines of text.
        Dim nTop As Integer

        Dim objPage As New DataDynamics.ActiveReports.Document.Page
        With objPage.Margins
            .Top = TwipsToInches(mc_nMarginTop)
            .Bottom = TwipsToInches(mc_nMarginBottom)
            .Left = TwipsToInches(mc_nMarginLeft)
            .Right = TwipsToInches(mc_nMarginRight)
        End With

        ' The page is added to the document before drawing, so callers can reach it at index Count
        ' - 1.
        rpt.Document.Pages.Add(objPage)

        Dim nLogoWidth1 As Integer = 0
        Dim nLogoWidth2 As Integer = 0
        Dim nHeaderWidth As Integer

        'Consider logos and get them on the page
        If (Not (objLogo1 Is Nothing)) Then
            objPage.DrawImage(objLogo1, TwipsToInches(mc_nMarginLeft), TwipsToInches(mc_nMarginTop), 1, 1)
            nLogoWidth1 = mc_nTwipsPerInch
        End If

        If (Not (objLogo2 Is Nothing)) Then
            ' The right logo's x is 10800 - (1440 - 720) = 10080 twips, so the one-inch image ends
            ' at 11520, the right edge of the printable area.
            objPage.DrawImage(objLogo2, TwipsToInches(mc_nPageWidth - (mc_nTwipsPerInch - mc_nMarginRight)), TwipsToInches(mc_nMarginTop), 1, 1)
            nLogoWidth2 = mc_nTwipsPerInch
        End If

        ' The text width is the printable width minus one inch per logo shown; with both logos it
        ' is 10800 - 2880 = 7920.
        nHeaderWidth = mc_nPageWidth - nLogoWidth1 - nLogoWidth2
        'Add slight indent to left and right to entire header.
        'Otherwise, header appears too flush with left of the pairing without indent.
        nLogoWidth1 = (nLogoWidth1 + 720)
        ' Header text starts at y = 360, level with the top of the logos.
        nTop = 360

        'now print the header lines
        SetFont(objPage, mc_nFontSizeHeader, True, False, False)

        nTop += PrintText(objPage, szHeader1, nLogoWidth1, nTop, nHeaderWidth, 180, DataDynamics.ActiveReports.TextAlignment.Center)
        nTop += PrintText(objPage, szHeader2, nLogoWidth1, nTop, nHeaderWidth, 180, DataDynamics.ActiveReports.TextAlignment.Center)
        nTop += PrintText(objPage, szHeader3, nLogoWidth1, nTop, nHeaderWidth, 180, DataDynamics.ActiveReports.TextAlignment.Center)
        nTop += PrintText(objPage, szHeader4, nLogoWidth1, nTop, nHeaderWidth, 180, DataDynamics.ActiveReports.TextAlignment.Center)
        nTop += 60

        SetFont(objPage, mc_nFontSizeHeader, False, False, False)
        nTop += PrintText(objPage, szHeader5, nLogoWidth1, nTop, nHeaderWidth, 180, DataDynamics.ActiveReports.TextAlignment.Center)
        nTop += PrintText(objPage, szHeader6, nLogoWidth1, nTop, nHeaderWidth, 180, DataDynamics.ActiveReports.TextAlignment.Center)

        ' The fourth SetFont argument is bItalic, so szHeader7 prints in italics.
        SetFont(objPage, mc_nFontSizeHeader, False, True, False)
        nTop += PrintText(objPage, szHeader7, nLogoWidth1, nTop, nHeaderWidth, 180, DataDynamics.ActiveReports.TextAlignment.Center)
        nTop += 60

        SetFont(objPage, mc_nFontSizeHeader, False, False, False)
        nTop += PrintText(objPage, szHeader8, nLogoWidth1, nTop, nHeaderWidth, 180, DataDynamics.ActiveReports.TextAlignment.Center)

    End Sub

    ''' <summary>
    ''' Draws the header stack above a pairing block and returns how far the caller should move
    ''' down. For round 1, and for round 2 unless b1Round, it prints centered in that round's time
    ''' column: the club label when the two labels differ, '#&lt;hole&gt; Tee', the full weekday
    ''' name, and AM or PM. 'No.' goes over the number column on the AM/PM row. The result is the
    ''' round 1 stack height plus 30 twips; both stacks have the same number of rows.
    ''' </summary>
    Private Function SlickProduceHeader(ByVal objPage As DataDynamics.ActiveReports.Document.Page, _
                                        ByVal objPlayer As CPairingSlickPlayer, _
                                        ByVal nFontSize As Integer, ByVal nTee As Integer, _
                                        ByVal nLeft As Integer, ByVal nTop As Integer, _
                                        ByVal nColWidth1 As Integer, ByVal nColWidth2 As Integer, ByVal nColWidth3 As Integer, _
                                        ByVal nRowHeight As Integer, _
                                        ByVal nColOffset2 As Integer, ByVal nColOffset3 As Integer, _
                                        ByVal b1Round As Boolean, ByVal bMultipleCourse As Boolean) As Integer

        'RETURN
        Dim nHeight As Integer

        'HEADER INFO
        '-----------
        'For each round:
        '<club> (if applicable)
        '<tee>
        'Day played
        'AM / PM
        Dim szClub1 As String
        Dim szClub2 As String
        Dim szCourse1 As String
        Dim szCourse2 As String
        ' Club labels are built only for multiple-course reports. A label is the club short name;
        ' the course short name when the club name is empty; or 'club-course' when both exist, so
        ' club 'A' with course 'B' gives 'A-B'.
        If bMultipleCourse Then
            Dim objCourse As BusinessLayer.CCourse = objPlayer.PairingGroupMemberRound1.Group.Wave.Pairing().TournamentCourse.CourseObject
            szClub1 = objCourse.CourseClub.ShortName
            szCourse1 = objCourse.ShortName
            objCourse = Nothing
            If (szClub1 Is Nothing) OrElse (szClub1.Length = 0) Then
                szClub1 = szCourse1
            Else
                ' An empty course name leaves the club name as the label.
                If (szCourse1 Is Nothing) OrElse (szCourse1.Length) = 0 Then
                Else
                    szClub1 = String.Format("{0}-{1}", szClub1, szCourse1)
                End If
            End If


            ' Round 2's label is built the same way from the round 2 group's course.
            objCourse = objPlayer.PairingGroupMemberRound2.Group.Wave.Pairing().TournamentCourse.CourseObject
            szClub2 = objCourse.CourseClub.ShortName
            szCourse2 = objCourse.ShortName
            objCourse = Nothing
            If (szClub2 Is Nothing) OrElse (szClub2.Length = 0) Then
                szClub2 = szCourse2
            Else
                If (szCourse2 Is Nothing) OrElse (szCourse2.Length) = 0 Then
                Else
                    szClub2 = String.Format("{0}-{1}", szClub2, szCourse2)
                End If
            End If
        End If
        '/// All rows above pairing (Club, Tee, Day, AM/PM)

        SetFont(objPage, nFontSize, False, False, False)

        Dim objGroup As BusinessLayer.CPairingGroup
        Dim nHeightTop As Integer
        Dim hole As BusinessLayer.CCourseHoleName
        Dim holeNames As BusinessLayer.CCourseHoleNames
        Dim nHeightBottom As Integer
        Dim s As String
        Dim s2 As String
        Dim nColumnOffset As Integer
        Dim nItem As Integer

        ''Round1
        objGroup = objPlayer.PairingGroupMemberRound1.Group
        nHeightTop = nTop
        nColumnOffset = nLeft
        nItem = nColWidth1
        ' With one round, the round 1 stack spans both time columns, for example 810 + 810 = 1620
        ' twips in the 156 layout.
        If (b1Round) Then
            nItem = (nColWidth1 + nColWidth2)
        End If
        If bMultipleCourse Then
            ' The club row appears only when the two labels differ, ignoring case. It is then
            ' printed for both rounds, so the two stacks stay level.
            If (String.Compare(szClub1, szClub2, True) <> 0) Then
                nHeightTop += PrintText(objPage, szClub1, nColumnOffset, nHeightTop, nItem, nRowHeight, DataDynamics.ActiveReports.TextAlignment.Center)
            End If
        End If

        holeNames = objGroup.Wave.Pairing.TournamentCourse.CourseObject.HoleNames
        ' The tee number is looked up in the course's hole names. With no match or an empty name,
        ' the number itself is shown, so tee 10 prints '#10 Tee'.
        hole = holeNames.Find(objGroup.Tee)
        s2 = Nothing
        If (hole Is Nothing) OrElse (Utilities.General.StringEmpty(hole.Name)) Then
            s2 = objGroup.Tee.ToString
        Else
            s2 = hole.Name
        End If
        nHeightTop += PrintText(objPage, String.Format("#{0} Tee", s2), nColumnOffset, nHeightTop, nItem, nRowHeight, DataDynamics.ActiveReports.TextAlignment.Center)
        ' 'dddd' formats the full day name using the current culture.
        nHeightTop += PrintText(objPage, objGroup.Wave.Pairing.DatePlayed.ToString("dddd"), nColumnOffset, nHeightTop, nItem, nRowHeight, DataDynamics.ActiveReports.TextAlignment.Center)

        'The column header "No." is printed on the AM/PM row
        nHeightBottom = nHeightTop

        ' Any hour below 12 counts as AM, so 11:59 is AM and 12:00 is PM.
        If objGroup.Time.Hour < 12 Then
            s = "AM"
        Else
            s = "PM"
        End If
        nHeightTop += PrintText(objPage, s, nColumnOffset, nHeightTop, nItem, nRowHeight, DataDynamics.ActiveReports.TextAlignment.Center)
        ' The returned height comes from the round 1 stack only, measured before round 2 is drawn.
        nHeight = nHeightTop - nTop
        objGroup = Nothing

        If (Not (b1Round)) Then
            objGroup = objPlayer.PairingGroupMemberRound2.Group
            nHeightTop = nTop
            ' The round 2 stack sits at nColOffset2 in its own column of width nColWidth2,
            ' starting again at nTop.
            nColumnOffset = nLeft + nColOffset2
            nItem = nColWidth2

            If bMultipleCourse Then
                If (String.Compare(szClub1, szClub2, True) <> 0) Then
                    nHeightTop += PrintText(objPage, szClub2, nColumnOffset, nHeightTop, nItem, nRowHeight, DataDynamics.ActiveReports.TextAlignment.Center)
                End If
            End If

            holeNames = objGroup.Wave.Pairing.TournamentCourse.CourseObject.HoleNames
            hole = holeNames.Find(objGroup.Tee)
            s2 = Nothing
            If (hole Is Nothing) OrElse (Utilities.General.StringEmpty(hole.Name)) Then
                s2 = objGroup.Tee.ToString
            Else
                s2 = hole.Name
            End If
            nHeightTop += PrintText(objPage, String.Format("#{0} Tee", s2), nColumnOffset, nHeightTop, nItem, nRowHeight, DataDynamics.ActiveReports.TextAlignment.Center)
            nHeightTop += PrintText(objPage, objGroup.Wave.Pairing.DatePlayed.ToString("dddd"), nColumnOffset, nHeightTop, nItem, nRowHeight, DataDynamics.ActiveReports.TextAlignment.Center)

            If objGroup.Time.Hour < 12 Then
                s = "AM"
            Else
                s = "PM"
            End If
            nHeightTop += PrintText(objPage, s, nColumnOffset, nHeightTop, nItem, nRowHeight, DataDynamics.ActiveReports.TextAlignment.Center)
            objGroup = Nothing
        End If

        ' 'No.' lines up with the AM/PM row saved in nHeightBottom and is centered over the number
        ' column at nColOffset3.
        PrintText(objPage, "No.", nLeft + nColOffset3, nHeightBottom, nColWidth3, nRowHeight, DataDynamics.ActiveReports.TextAlignment.Center)

        ' Example: with no club row and each row measuring 225, the stack is 675 high and the
        ' caller moves down 705.
        Return nHeight + mc_n312ColBuffer
    End Function

    ''' <summary>
    ''' Alerts this class of position on the report as a whole and on this page 
    ''' for use in making decisions about whether or not to print columnar header
    ''' </summary>
    ''' <param name="objPage">DataDynamics.ActiveReports.Document.Page -- without this param, nothing could be printed!</param>
    ''' <param name="objPlayer">CPairingSlickPlayer -- for retrieving pairing info</param>
    ''' <param name="bNew">True = new wave>: </param>
    ''' <param name="nLeft">position on the page</param>
    ''' <param name="nTop">position on the page</param>
    ''' <param name="nColWidth1">width of column 1 (if applicable)</param>
    ''' <param name="nColWidth2">width of column 2 (if applicable)</param>
    ''' <param name="nColWidth3">width of column 3</param>
    ''' <param name="nColOffset2">position in columnar structure</param>
    ''' <param name="nColOffset3">position in columnar structure</param>
    ''' <param name="nColOffset4">position in columnar structure</param>
    ''' <param name="nRowHeight">width of rows</param>
    ''' <param name="b1Round">True into Canvas -- 1 round involved in this report</param>
    ''' <param name="nName">tournament's preference</param>
    ''' <param name="nDisplay">tournament's preference</param>
    ''' <param name="nNumber">Number chosen by user -- whether it be netscore; round1 score; or round2 score</param>
    Private Sub SlickProduceData(ByVal objPage As DataDynamics.ActiveReports.Document.Page, _
                                 ByVal objPlayer As CPairingSlickPlayer, _
                                 ByVal bNew As Boolean, _
                                 ByVal nLeft As Integer, ByRef nTop As Integer, _
                                 ByVal nColWidth1 As Integer, ByVal nColWidth2 As Integer, ByVal nColWidth3 As Integer, _
                                 ByVal nColWidth4 As Integer, _
                                 ByVal nColOffset2 As Integer, ByVal nColOffset3 As Integer, ByVal nColOffset4 As Integer, _
                                 ByVal nRowHeight As Integer, ByVal b1Round As Boolean, _
                                 ByVal nName As TPPPairingSlickName, ByVal nDisplay As TPPPairingSlickDetail, ByVal nNumber As TPPPairingSlickNumber, _
                                 ByVal bMarkAmateur As Boolean)

        Dim nNumberPrint As Integer
        Dim nHeight As Integer
        Dim szName As String
        Dim szTeeTime As String
        Dim addBit As Integer

        '/// Print tee time the same for both rounds
        If bNew Then
            ' Times use 'h:mm', a 12-hour clock without AM or PM, so 13:05 prints as '1:05'; the
            ' header supplies AM or PM.
            szTeeTime = objPlayer.PairingGroupMemberRound1.Group.Time.ToString("h:mm")

            ' With one round, addBit widens the single time cell across both time columns;
            ' otherwise it stays 0.
            If (b1Round) Then
                addBit = nColWidth2
            End If
            PrintText(objPage, szTeeTime, nLeft, nTop, nColWidth1 + addBit, nRowHeight, DataDynamics.ActiveReports.TextAlignment.Center)
            If Not b1Round Then
                szTeeTime = objPlayer.PairingGroupMemberRound2.Group.Time.ToString("h:mm")
                PrintText(objPage, szTeeTime, nLeft + nColOffset2, nTop, nColWidth2, nRowHeight, DataDynamics.ActiveReports.TextAlignment.Center)
            End If

            bNew = False
        End If

        nNumberPrint = modTPPPairingSlick.PairingSlickNumber(objPlayer, nNumber)

        '/// Common output in either column: No., name, any details
        szName = modTPPPairingSlick.PairingSlickNameWithDetail(objPlayer.Player, nName, nDisplay, bMarkAmateur)

        ' The number and the name share the row's y. Only the name's measured height advances
        ' nTop, and because nTop is ByRef the caller's position moves down by that amount. The
        ' last argument fills bDisplay with whether the name contains ' long'.
        PrintText(objPage, nNumberPrint.ToString, nLeft + nColOffset3, nTop, nColWidth3, nRowHeight, DataDynamics.ActiveReports.TextAlignment.Center, False, True, (szName.IndexOf(" long") >= 0))
        nHeight = PrintText(objPage, szName, nLeft + nColOffset4, nTop, nColWidth4, nRowHeight, DataDynamics.ActiveReports.TextAlignment.Left, False, True, (szName.IndexOf(" long") >= 0))
        nTop += nHeight

    End Sub

#End Region

#Region "Report Slick 4 Page"
    ''' <summary>
    ''' Normally, the parameters representing rounds and courses comes one at a time.
    ''' For the 312, the first pair represents the left side and the second pair represents the right side.
    ''' </summary>
    ''' <param name="nPageStart">page number at which to start this particular canvas</param>
    ''' <param name="nColStart">column number at which to start this particular canvas</param>
    ''' <param name="nPairingPosition">position in pairing -- passed byref</param>
    ''' <param name="nName">tournament preference</param>
    ''' <param name="nDisplay">tournament preference</param>
    ''' <param name="nNumber">netscore; round score; round2 score</param>
    ''' <param name="bMarkAmateur">True = append (a) to Amateur player name</param>
    Private Sub SlickReportPairings312(ByVal rpt As DataDynamics.ActiveReports.ActiveReport, _
                                        ByVal objResults As CPairingSlickPlayers, _
                                        ByVal nPageStart As Integer, ByVal nColStart As Integer, ByRef nPairingPosition As Integer, _
                                        ByVal nName As TPPPairingSlickName, ByVal nDisplay As TPPPairingSlickDetail, ByVal nNumber As TPPPairingSlickNumber, _
                                        ByVal b1Round As Boolean, ByVal bMarkAmateur As Boolean)

        Dim nTee As Integer = 0

        Dim bGroupNew As Boolean
        ' tTime starts at 12:00 PM, so the first player starts a new time line unless its group
        ' time compares equal to that value.
        Dim tTime As DateTime = #12:00:00 PM#

        ' nCol is primed one below the starting column because the first new group increments it
        ' before use.
        Dim nCol As Integer = nColStart - 1
        Dim nNewTop As Integer
        'First tee (the south tee) is not on the left, it's on the right with a line down the middle
        Dim nNumCols As Integer = 0
        Dim nNewLeft As Integer
        Dim bNewPair As Boolean
        Dim nIncr As Integer
        Dim nWave As Integer
        Dim nWidth1 As Integer
        Dim nWidth2 As Integer
        Dim nWidth3 As Integer
        Dim nWidth4 As Integer
        Dim objPage As DataDynamics.ActiveReports.Document.Page = Nothing
        Dim objGroup As BusinessLayer.CPairingGroup

        Dim objPlayer As CPairingSlickPlayer
        For Each objPlayer In objResults
            nPairingPosition += 1
            objPlayer.PairingPosition = nPairingPosition

            bGroupNew = False

            objGroup = objPlayer.PairingGroupMemberRound1.Group

            ' Only a change of tee or wave starts a new group here; there is no carry-over from a
            ' column overflow. nTee and nWave start at 0.
            bNewPair = (objGroup.Tee <> nTee) OrElse (objGroup.Wave.Wave <> nWave)

            If bNewPair Then
                nNumCols += 1
                ' Odd group counts open a new column in its top half at y = 900, and even counts
                ' use the bottom half of the current column at y = 8190. After column index 2 the
                ' next column wraps to index 0 on the following page, which must already exist.
                If (nNumCols Mod 2) = 1 Then

                    nCol += 1

                    If nCol >= 3 Then
                        nCol = 0

                        nPageStart += 1
                    End If

                    ' Columns sit at x = 360, 4200 and 8040: 0.25 in plus 3840 per column index.
                    nNewLeft = Convert.ToInt32((0.25 * mc_nTwipsPerInch) + (nCol * 3840.0))
                    nNewTop = mc_nPairingStart312
                    objPage = rpt.Document.Pages.Item(nPageStart)
                    SetFont(objPage, mc_nFontSizeHeader312, False, False, False)

                    ' Every column except the leftmost gets a vertical divider at its left edge,
                    ' running from y = 900 to 15480.
                    If nCol <> 0 Then
                        objPage.DrawLine(TwipsToInches(nNewLeft), TwipsToInches(nNewTop), TwipsToInches(nNewLeft), TwipsToInches(mc_nPairingEnd312))
                    End If
                Else
                    'Next column
                    nNewTop = mc_nPairingSecondStart312
                End If

                nTee = objGroup.Tee
                nWave = objGroup.Wave.Wave

                'now set the col width
                nWidth1 = mc_nPairing312WidthCol1
                nWidth2 = mc_nPairing312WidthCol2
                nWidth3 = mc_nPairing312WidthCol3
                nWidth4 = mc_nPairing312WidthCol4

                ' When round 1 falls on a Wednesday, its time column takes 150 twips from the name
                ' column, giving 720 and 2100. When both rounds do, the widths become 720, 720,
                ' 360 and 1950, still 3750 in total.
                If objGroup.Wave.Pairing.DatePlayed.DayOfWeek = DayOfWeek.Wednesday Then
                    nWidth1 = nWidth1 + mc_nPairing312WedWidth
                    nWidth4 = nWidth4 - mc_nPairing312WedWidth
                End If
                ' The round 2 check uses the round 2 group of the player that opens this group.
                ' The chosen widths then apply to every row until the next group.
                If objPlayer.PairingGroupMemberRound2.Group.Wave.Pairing.DatePlayed.DayOfWeek = DayOfWeek.Wednesday Then
                    nWidth2 = nWidth2 + mc_nPairing312WedWidth
                    nWidth4 = nWidth4 - mc_nPairing312WedWidth
                End If

                'Print group header
                nIncr = SlickProduceHeader(objPage, objPlayer, mc_nFontSize312Pairing, nTee, nNewLeft, nNewTop, _
                  nWidth1, nWidth2, nWidth3, mc_nPairing312Height, nWidth1, (nWidth1 + nWidth2), b1Round, True)

                ' The header above always gets bMultipleCourse True, so a club row appears
                ' whenever the two rounds' labels differ. Its number-column offset is nWidth1 +
                ' nWidth2, matching the offsets the rows use.
                nNewTop += nIncr
            End If

            ' A new time adds a 60-twip gap only when this row does not also start a new group.
            If (System.DateTime.Compare(tTime, objGroup.Time) <> 0) Then
                bGroupNew = True
                If (Not (bNewPair)) Then
                    nNewTop += 60
                End If
            End If
            tTime = objGroup.Time


            'Print pairing
            '-------------
            SlickProduceData(objPage, objPlayer, bGroupNew, nNewLeft, nNewTop, _
                nWidth1, nWidth2, nWidth3, nWidth4, _
                nWidth1, (nWidth1 + nWidth2), (nWidth1 + nWidth2 + nWidth3), mc_nPairing312Height, b1Round, _
                nName, nDisplay, nNumber, bMarkAmateur)
        Next

    End Sub

#End Region

#Region "Report Slick 4 Page"

    ''' <summary>
    ''' Adds a page with the 312 layout's margins to the report. Its width is the print width plus
    ''' both margins: 8 in plus two 0.25 in margins gives 8.5 in.
    ''' </summary>
    Private Function AddPage312(ByVal rpt As DataDynamics.ActiveReports.ActiveReport) As DataDynamics.ActiveReports.Document.Page
        Dim objPage As New DataDynamics.ActiveReports.Document.Page
        rpt.Document.Pages.Add(objPage)
        With objPage
            .Margins.Left = TwipsToInches(mc_nMargin312Left)
            .Margins.Right = TwipsToInches(mc_nMargin312Right)
            .Margins.Bottom = TwipsToInches(mc_nMargin312Bottom)
            .Margins.Top = TwipsToInches(mc_nMargin312Top)
            .Width = TwipsToInches(mc_nPageWidth312) + .Margins.Left + .Margins.Right
        End With
        Return objPage
    End Function

    ''' <summary>
    ''' Alphabetical report for Slick 2-rounds-per-pair or 312 option
    ''' </summary>
    Private Sub SlickReportAlpha312(ByVal rpt As DataDynamics.ActiveReports.ActiveReport, _
                                       ByVal objResults As CPairingSlickPlayers, _
                                       ByVal nName As TPPPairingSlickName, ByVal nNumber As TPPPairingSlickNumber, _
                                       ByVal bMarkAmateur As Boolean)
        'set up the variables to deal with the page
        Dim nNumCols As Integer = 0

        ' In this routine nV is the x position and nH the y position, the reverse of
        ' SlickReportAlpha.
        Dim nV As Integer
        Dim nH As Integer
        Dim nIncr As Integer
        Dim szLastLetter As String

        ' The listing starts on the first page. Its four columns at x = 360, 2280, 4200
        ' and 6120 are each 360 + 1560 = 1920 wide and end at 8040, where the pairing column
        ' that SlickReportPairings312 puts on page 0 starts.
        Dim objPage As DataDynamics.ActiveReports.Document.Page = rpt.Document.Pages.Item(0)
        Dim szName As String
        Dim objPlayer As CPairingSlickPlayer

        Dim nNumberPrint As Integer

        ' The first column starts at x = 360, y = 900.
        nV = 360
        nH = mc_nAlphaStart312
        For Each objPlayer In objResults
            szName = modTPPPairingSlick.PairingSlickName(objPlayer.Player, nName, False)
            nNumberPrint = modTPPPairingSlick.PairingSlickNumber(objPlayer, nNumber)
            'print letter
            If (String.Compare(szName.Substring(0, 1), szLastLetter, True) <> 0) Then
                szLastLetter = szName.Substring(0, 1)
                ' These arguments give a bold, underlined heading letter; the underline flag is
                ' the last SetFont parameter.
                SetFont(objPage, mc_nFontSize312Alpha, True, False, True)
                nIncr = PrintText(objPage, szLastLetter, nV + mc_nAlpha312OffsetCol2, nH, mc_nAlpha312WidthCol2, _
                    mc_nPairing312Height, DataDynamics.ActiveReports.TextAlignment.Left)
                nH += nIncr
                SetFont(objPage, mc_nFontSize312Alpha, False, False, False)
            End If
            'print number
            PrintText(objPage, nNumberPrint.ToString, nV, nH, mc_nAlpha312WidthCol1, _
                    mc_nPairing312Height, DataDynamics.ActiveReports.TextAlignment.Left)
            'print name
            nIncr = PrintText(objPage, szName, nV + mc_nAlpha312OffsetCol2, nH, mc_nAlpha312WidthCol2, _
                mc_nPairing312Height, DataDynamics.ActiveReports.TextAlignment.Left)
            ' Only the name's height advances y; the number is drawn on the same row.
            nH += nIncr

            'check for end of page
            If nH + mc_nPairing312Height > mc_nAlphaEnd312 Then
                ' A column ends once y plus 210 would pass 15480. The next column starts 1920
                ' twips to the right, back at y = 900. After the fourth column the listing
                ' continues on a new page.
                nNumCols += 1
                If nNumCols >= mc_nAlpha312Cols Then
                    nNumCols = 0
                    objPage = AddPage312(rpt)
                    ' The page from AddPage312 has no header, and its font is set here before
                    ' printing continues at the top of its first column.
                    SetFont(objPage, mc_nFontSize312Alpha, False, False, False)
                End If
                ' Example: after the second column ends, nNumCols is 2, so x = 360 + 2 * 1920 =
                ' 4200.
                nV = System.Convert.ToInt32(360 + (nNumCols * 1920.0))
                nH = mc_nAlphaStart312
            End If
        Next
    End Sub


#End Region

    ''' <summary>
    ''' Creates a bitmap the size of the primary screen and keeps a Graphics object for it in
    ''' m_objGraphics, so constructing the canvas needs a primary screen to be available.
    ''' </summary>
    Public Sub New()

        'Prior to this change, numerous conversion functions needed to be modified to change from int to single
        'in order to get everything in proper scale so things would fit on page.
        'By creating a bitmap that matches the actual screen size as a "graphics", the conversion functions will not change scale of screen.

        Dim b As System.Drawing.Bitmap
        Dim screen As System.Drawing.Rectangle
        screen = System.Windows.Forms.Screen.PrimaryScreen.Bounds
        b = New System.Drawing.Bitmap(screen.Width, screen.Height)
        m_objGraphics = Drawing.Graphics.FromImage(b)

    End Sub

End Class
