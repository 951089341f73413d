' Turns a tournament's scores, pairings and match results into static HTML pages, plus XML
' datasets for the stroke and match data, all written into the configured report folder.
' RunReports is the main entry: it scans the selected rounds, writes the shared stylesheet, and
' then runs the stroke-play and course statistics builders if any selected round is not match
' play, and the match tree and match listing builders if any selected round is.
' BuildPairingReports is a separate public entry. BuildHTMLHeader and BuildHTMLFooter frame every
' page: they link the stylesheet and splice in the configured header and footer include files, so
' the class constants written into rows must match the rules BuildStyleSheet writes. All settings
' are read through the parameters object captured by the constructor, and progress is reported to
' the host through SetProgressBar.
Option Strict Off
Option Explicit On 

Imports System.Drawing
Imports System.Xml
Imports System.IO
Imports System.Globalization
Imports System.Windows.Forms
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.RealTimeSettings
Imports System.Text
Imports GARMEREX.Infrastructure.Reports
Imports System.Collections.Specialized

''' <summary>
''' Keeps only the host object and its parameters between calls. Every page is written with a
''' StreamWriter opened in overwrite mode, so rerunning a builder replaces the earlier files of the
''' same names rather than adding to them.
''' </summary>
Public Class CRealTimeBuild

#Region "Declarations--------------------------------------------------------------------------------------------"

''' <summary>
''' Host object that supplies the tournament data, the parameters, the report engine used for the
''' match tree and the progress bar. It is set once in the constructor and never replaced.
''' </summary>
Private m_objTPP As TPPRealTime
''' <summary>
''' Source of report setups, options, include files, output path, selected rounds, group IDs and the
''' suspended-play message. It is read from m_objTPP.Parameters once, when the object is built.
''' </summary>
Private m_objParams As CRealTimeSettings

''' <summary>
''' Server-side include directive used when the header or footer file is not local. The web server,
''' not this code, pulls in the named file, and a line break follows the directive.
''' </summary>
Const mc_szHTMLInclude As String = "<!--#include file=""{0}""--><br>"

''' <summary>
''' These carry the "class=" prefix so they can be dropped straight into a tag's attribute slot. HR,
''' OR and ER are rules written by BuildStyleSheet, so renaming either side breaks the styling.
''' </summary>
Const mc_szClassHeader As String = "class=HR"
Const mc_szClassOdd As String = "class=OR"
Const mc_szClassEven As String = "class=ER"

''' <summary>
''' Score-cell variants chosen by the sign of a to-par value: Over, Even or Under. The OP and EP
''' rules repeat the plain row colours, and only the UP rules switch the text to red.
''' </summary>
Const mc_szClassOddOver As String = "class=OROP"
Const mc_szClassEvenOver As String = "class=EROP"
Const mc_szClassOddUnder As String = "class=ORUP"
Const mc_szClassEvenUnder As String = "class=ERUP"
Const mc_szClassOddEven As String = "class=OREP"
Const mc_szClassEvenEven As String = "class=EREP"

''' <summary>
''' Number of round columns on stroke listings. Round entries beyond this count get no column, and
''' when fewer rounds exist both the header and each row pad the remainder with blank cells.
''' </summary>
Const mc_nStrokeRoundList As Integer = 6

''' <summary>
''' Written into empty cells so the table cell still renders with its borders and height.
''' </summary>
Const mc_szSpaceHolder As String = "&nbsp;"

Const mc_szUnderParColor As String = "FF0000"

''' <summary>
''' Prefixes for hole-by-hole card file names. Combined with mc_szScorecardString they give names
''' such as strokeCard_42.html for a player result with ID 42. The listing links are built from the
''' same prefixes, so both places must change together.
''' </summary>
Friend Const mc_szCardPlayer As String = "stroke"
Friend Const mc_szCardteam As String = "stroketeam"

''' <summary>
''' Default size passed to PositionFilter for the leaderboard page. The number is also appended to
''' that page's file name, so leader.html becomes leader25.html.
''' </summary>
Friend Const mc_nStrokeTop As Integer = 25

''' <summary>
''' Card file name pattern: the prefix, then Card_, then a result ID or match number, then .html.
''' </summary>
Friend Const mc_szScorecardString As String = "{0}Card_{1}.html"

''' <summary>
''' BuildCourseStatisticsReports passes this value straight to ReportSetup to fetch the course
''' statistics page setup.
''' </summary>
Const mc_nMatchListCSThru As Integer = 13

''' <summary>
''' Percent widths for the per-hole cells on match and stroke cards. HTMLBuildScorecardTemplate
''' doubles them to 8 on nine-hole cards.
''' </summary>
Const mc_nMatchCardCSScore As Integer = 4
Const mc_nStrokeCardScore As Integer = 4

''' <summary>
''' Percent widths for the label cell of the Hole row on stroke and match cards respectively.
''' </summary>
Const mc_nStrokeCardName As Integer = 16
Const mc_nMatchCardCSName As Integer = 28

''' <summary>
''' Cell formats: the first takes a width percent and the content, the second takes the content
''' only.
''' </summary>
Const mc_szScorecardHoleItem As String = "<td width={0}%>{1}</td>"
Const mc_szScorecardHoleItemNoWidth As String = "<td>{0}</td>"

''' <summary>
''' Share of the stroke progress bar, in percent, given to each set of hole-by-hole cards.
''' BuildMatchPlayListing also uses this value as the point where its per-round progress begins.
''' </summary>
Const mc_nProgressStrokeCard As Integer = 20

''' <summary>
''' Captions shown by the host while each builder runs.
''' </summary>
Const mc_szProgressStroke As String = "Building Stroke Play Reports"
Const mc_szProgressCourseStats As String = "Building Course Statistics Reports"
Const mc_szProgressMatch As String = "Building Match Play Reports"

''' <summary>
''' Shown in the Hole or Through column once the hole count equals the round length, and in the
''' match listing once a match has a winner.
''' </summary>
Const mc_szFinished As String = "F"
Const mc_szUp As String = "Up"
''' <summary>
''' The short form marks all-square cells on match cards. The full words appear in running results
''' built by GetMatchPlayResult.
''' </summary>
Const mc_szMatchAllSquare As String = "AS"
Const mc_szMatchAllSquareFull As String = "All Square"

''' <summary>
''' BuildHTMLHeader writes these around the Updated line and the optional flight heading, so that
''' per-run block is delimited in every page that shows it.
''' </summary>
Const mc_szCompareStripBegin As String = "<!-- SB -->"
Const mc_szCompareStripEnd As String = "<!-- SE -->"

#End Region 'Declarations-----------------------------------------------------------------------------------------

#Region "Constructor and Main Run Routine------------------------------------------------------------------------"

''' <summary>
''' Keeps the host and reads its Parameters once. Every builder in the class then reads its settings
''' through m_objParams.
''' </summary>
Public Sub New(ByVal objTPP As TPPRealTime)
    m_objTPP = objTPP
    m_objParams = m_objTPP.Parameters
End Sub

''' <summary>
''' Runs the builders that the selected rounds call for. The report folder is created first because
''' every builder opens writers inside it. When SelectedRounds is Nothing, only the folder is
''' created and no page or stylesheet is written.
''' </summary>
Public Sub RunReports()

    Dim objRounds As CTournamentRounds = m_objTPP.Tournament.Rounds
    Dim arrRounds() As Integer = m_objParams.SelectedRounds
    Dim szReportPath As String = m_objParams.ReportPath(False)

    'Get some report information
    Dim objStrokePlayReport As TPPRealTimeReportInfo = m_objParams.ReportSetup(TPPRealTimeReportList.TPPRealTime, False)

    Dim bStroke As Boolean
    Dim bMatch As Boolean

    If Not Directory.Exists(szReportPath) Then Call Directory.CreateDirectory(szReportPath)

    If Not arrRounds Is Nothing Then
        'Make an array list of the actual tournament round object from the list of selected rounds
        Dim arrRoundsList As ArrayList = GetRoundList(arrRounds, objRounds)
        'Check the round list to see whether stroke play or match play reports need to be built
        For Each objRound As CTournamentRound In arrRoundsList
            ' Both flags latch: once set they stay set, and the loop stops as soon as both are
            ' known. With a non-match round followed by a match round, the first pass sets only
            ' bStroke and the second sets bMatch and exits.
            If Not bStroke Then bStroke = (objRound.RoundType <> BusinessLayer.TPPRoundTypes.Match)
            If Not bMatch Then bMatch = (objRound.RoundType = BusinessLayer.TPPRoundTypes.Match)
            If bStroke AndAlso bMatch Then Exit For
        Next

        ' The stylesheet file name comes from the TPPRealTime setup. Every page header
        ' links that same name, but the file is written only when that setup's Include is not
        ' None.
        If bStroke OrElse bMatch Then Call BuildStyleSheet(objStrokePlayReport)
        ' The leaderboard size comes from mc_nStrokeTop, so the top-N page names get 25 appended.
        ' Course statistics run only for the same condition as the stroke pages.
        If bStroke Then BuildStrokePlayReport(mc_nStrokeTop)
        If bStroke Then BuildCourseStatisticsReports()
        If bMatch Then
            ' The tree and the listing read the same match group ID from the parameters but write
            ' separate files. Each checks its own setup's Include before doing any work.
            BuildMatchPlayTree()
            BuildMatchPlayListing()
        End If
    End If

End Sub

#End Region 'Constructor and Main Run Routine--------------------------------------------------------------------

#Region "Style Sheet Build Routine------------------------------------------------------------------------------"

''' <summary>
''' Writes the stylesheet named by the given setup into the report folder, replacing any earlier
''' file of that name. When the setup's Include is No, nothing is written and any file already there
''' is left as it was.
''' </summary>
Private Sub BuildStyleSheet(ByVal objStylesheet As TPPRealTimeReportInfo)
    Dim objWriter As StreamWriter
    Dim szPath As String

    If objStylesheet.Include <> TPPRealTimeHTMLInclude.No Then
        szPath = Path.Combine(m_objParams.ReportPath(False), objStylesheet.Filename)

        ' Opening with append set to False truncates an existing file, so stale rules never linger
        ' after the colour settings change.
        objWriter = New StreamWriter(szPath, False)

        ' Hands off to the overload that writes the rules. The writer is closed here, only after
        ' every rule has been written.
        Call BuildStyleSheet(objWriter)

        objWriter.Close()
    End If
End Sub

''' <summary>
''' Writes the CSS rules that the class constants refer to, all wrapped between comment markers.
''' Lines with format arguments double their braces because WriteLine with arguments goes through
''' String.Format, where a doubled brace yields one literal brace. The plain lines at the end pass
''' no arguments and so use single braces.
''' </summary>
Private Sub BuildStyleSheet(ByRef objWriter As StreamWriter)
    Dim objColors As TPPRealTimeSectionInfo

    With objWriter
        .WriteLine("<!--")

        'Set the colors for the regular rows
        objColors = m_objParams.ReportSectionColors(TPPRealTimeColorSection.EvenRow, False)
        ' The OR family takes the EvenRow section colours, and the ER family below takes the
        ' OddRow colours. The UP rules keep the background but force red text, while EP and OP
        ' repeat the plain row colours.
        .WriteLine(" .OR {{ color: {0}; background-color: {1}; text-align: center}}", ColorTranslator.ToHtml(objColors.ForeColor), ColorTranslator.ToHtml(objColors.BackColor))
        .WriteLine(" .ORUP {{ color: red; background-color: {0}; text-align: center}}", ColorTranslator.ToHtml(objColors.BackColor))
        .WriteLine(" .OREP {{ color: {0}; background-color: {1}; text-align: center}}", ColorTranslator.ToHtml(objColors.ForeColor), ColorTranslator.ToHtml(objColors.BackColor))
        .WriteLine(" .OROP {{ color: {0}; background-color: {1}; text-align: center}}", ColorTranslator.ToHtml(objColors.ForeColor), ColorTranslator.ToHtml(objColors.BackColor))

        'Color for alternate rows
        objColors = m_objParams.ReportSectionColors(TPPRealTimeColorSection.OddRow, False)
        .WriteLine(" .ER {{ color: {0}; background-color: {1}; text-align: center}}", ColorTranslator.ToHtml(objColors.ForeColor), ColorTranslator.ToHtml(objColors.BackColor))
        .WriteLine(" .ERUP {{ color: red; background-color: {0}; text-align: center}}", ColorTranslator.ToHtml(objColors.BackColor))
        .WriteLine(" .EREP {{ color: {0}; background-color: {1}; text-align: center}}", ColorTranslator.ToHtml(objColors.ForeColor), ColorTranslator.ToHtml(objColors.BackColor))
        .WriteLine(" .EROP {{ color: {0}; background-color: {1}; text-align: center}}", ColorTranslator.ToHtml(objColors.ForeColor), ColorTranslator.ToHtml(objColors.BackColor))

        'Color for table headers
        objColors = m_objParams.ReportSectionColors(TPPRealTimeColorSection.HeaderRow, False)
        ' ColorTranslator.ToHtml gives either a colour name for named colours or a #RRGGBB code,
        ' and both forms go straight into these rules.
        .WriteLine(" .HR {{ color: {0}; background-color: {1}; text-align: center}}", ColorTranslator.ToHtml(objColors.ForeColor), ColorTranslator.ToHtml(objColors.BackColor))

        'Color for titles and page background
        objColors = m_objParams.ReportSectionColors(TPPRealTimeColorSection.TitleRow, False)
        ' Only the title section's foreground colour is used for the Title and ST text. Its
        ' background colour becomes the page body background.
        .WriteLine(" .Title {{  color: {0}; font-size: 24px; text-align: center; font-family: Arial, Helvetica, sans-serif}}", ColorTranslator.ToHtml(objColors.ForeColor))
        .WriteLine(" .ST {{  color: {0}; font-size: 16px; text-align: center; font-family: Arial, Helvetica, sans-serif}}", ColorTranslator.ToHtml(objColors.ForeColor))
        .WriteLine(" body {{ background-color: {0}; margin: 0px}}", ColorTranslator.ToHtml(objColors.BackColor))

        'Other styles
        .WriteLine(" .RH {  font-size: 16px; text-align: center; font-family: Arial, Helvetica, sans-serif; font-weight: bold; text-decoration: underline}")
        ' These rules use no configured colours. RH, CSH, TL, SC, MH and Tee10 are the classes the
        ' page builders put on headings, tables, card tables and the footer note.
        .WriteLine(" .CSH {  font-size: 14px; text-align: center; font-family: Arial, Helvetica, sans-serif; font-weight: bold}")
        .WriteLine(" .TL {  font-size: 16px; text-align: center; font-family: Arial, Helvetica, sans-serif}")
        .WriteLine(" .SC {  font-size: 12px; text-align: center; font-family: Arial, Helvetica, sans-serif}")
        .WriteLine(" .MH {  font-size: 16px; text-align: center; font-family: Arial, Helvetica, sans-serif}")
        .WriteLine(" .Tee10 {  font-size: 10px; text-align: center; font-family: Arial, Helvetica, sans-serif}")

        .WriteLine("-->")

    End With

End Sub

#End Region 'Style Sheet Build Routine---------------------------------------------------------------------------

#Region "Shared HTML Build Routine------------------------------------------------------------------------------"

''' <summary>
''' Emits a header or footer include. For a local file, the file's bytes are read whole and written
''' straight into the page; a missing local file is skipped silently. Otherwise only the include
''' directive is written. A Nothing or empty name writes nothing at all.
''' </summary>
Private Sub HeaderFooterInclude(ByRef objWriter As StreamWriter, _
                                ByVal szHeader As String, _
                                ByVal bLocal As Boolean, _
                                ByVal szOutputPath As String)

    Dim szHeaderFooterPath As String
    Dim objFile As FileStream
    Dim yHeaderFooter() As Byte

    'Header include file
    If Not szHeader Is Nothing AndAlso szHeader.Length > 0 Then
        If bLocal Then
            szHeaderFooterPath = Path.Combine(szOutputPath, szHeader)
            If File.Exists(szHeaderFooterPath) Then
                objFile = New FileStream(szHeaderFooterPath, FileMode.Open, FileAccess.Read, FileShare.Read)
                ' Buffer sized to the whole file. A zero-length file gives an empty array and
                ' results in a blank line being written.
                ReDim yHeaderFooter(Convert.ToInt32(objFile.Length) - 1)
                Call objFile.Read(yHeaderFooter, 0, Convert.ToInt32(objFile.Length))
                ' The bytes are decoded as ASCII, so any byte above 127 in the include file comes
                ' out as a question mark. WriteLine adds a line break after the content.
                Call objWriter.WriteLine(Encoding.ASCII.GetChars(yHeaderFooter))
                Call objFile.Close()
                objFile = Nothing
            End If
        Else
            ' The page carries only the directive, so the content appears only when a server that
            ' processes includes delivers the page.
            objWriter.WriteLine(String.Format(mc_szHTMLInclude, szHeader))
        End If
    End If

End Sub

''' <summary>
''' Writes everything from the opening html tag through the start of the body. This covers the
''' stylesheet link named by objReportCSS, the header include, the title, a no-cache hint and an
''' optional refresh. Except on the match tree page, it then adds a centred title, an Updated line
''' with time-zone initials, the suspended-play note and a flight name. Callers write their own
''' closing body tag and any closing html tag.
''' </summary>
Private Sub BuildHTMLHeader(ByRef objWriter As StreamWriter, _
                            ByVal objReportCSS As TPPRealTimeReportInfo, _
                            ByVal szHeader As String, _
                            ByVal objInclude As TPPRealTimeIncludeInfo, _
                            ByVal objOptions As TPPRealTimeReportOptions, _
                            ByVal szOutputPath As String, _
                            Optional ByVal bPlaySuspended As Boolean = False, _
                            Optional ByVal szPlaySuspended As String = Nothing, _
                            Optional ByVal bMatchPlayTree As Boolean = False, _
                            Optional ByVal szFlightName As String = Nothing)

    With objWriter
        .WriteLine("<html>")
        'Add Comment
        .WriteLine("<!-- Created with {0} Version {1} -->", Application.ProductName, Application.ProductVersion)
        'Add comment with creation date/time
        .WriteLine("<!-- on {0} {1} -->", Now.ToShortDateString(), Now.ToShortTimeString.ToLower)
        .WriteLine("<head>")
        ' At every call site objReportCSS is the TPPRealTime setup, so all pages link
        ' one shared stylesheet. Its class names must match the mc_szClass constants.
        .WriteLine("<link href=""{0}"" type=""text/css"" rel=""stylesheet"">", objReportCSS.Filename)

        ' The header include goes inside the head section, right after the stylesheet link and
        ' before the title.
        Call HeaderFooterInclude(objWriter, objInclude.HeaderFile, objInclude.LocalFiles, szOutputPath)

        .WriteLine("<title>{0}</title>", szHeader)

        'Add cache control info
        .WriteLine("<META HTTP-EQUIV=""pragma"" CONTENT=""nocache"">")

        'Add refresh info for refreshing
        If objOptions.RefreshRate > 0 Then
            ' RefreshRate is written as the meta refresh delay, which browsers read in seconds.
            ' Zero or a negative value leaves the page without automatic refresh.
            .WriteLine("<META HTTP-EQUIV=""Refresh"" CONTENT=""{0}"">", objOptions.RefreshRate)
        End If

        ' The match tree page skips the visible heading and date block, and below it also skips
        ' the opening body tag, because the exported report text it wraps brings its own body tag.
        If Not bMatchPlayTree Then
            'Add header
            .WriteLine("<center class=Title>{0}</center>", szHeader)

            Dim szDate As String
            Dim szFullDate As String
            Dim szPlaySuspendedText As String = Nothing
            ' The suspended-play message follows the date on the same line after a spaced dash,
            ' and is omitted when play is not suspended.
            If bPlaySuspended Then szPlaySuspendedText = String.Format(" - {0}", szPlaySuspended)
            Dim objStartDate As DaylightTime
            Dim rgszParts() As String

            ' GetDaylightChanges for the current year gives that year's daylight-saving window. If
            ' now falls inside it the daylight zone name is used, otherwise the standard name.
            objStartDate = TimeZone.CurrentTimeZone.GetDaylightChanges(Now.Year)

            If objStartDate.Start <= Date.Now AndAlso objStartDate.End >= Date.Now Then
                szFullDate = TimeZone.CurrentTimeZone.DaylightName
            Else
                szFullDate = TimeZone.CurrentTimeZone.StandardName
            End If

            ' The zone name is shortened to the upper-cased first letter of each space-separated
            ' word, so Eastern Standard Time becomes EST and Central Daylight Time becomes CDT.
            rgszParts = szFullDate.Split(New Char() {" "c})
            Dim objSBDate As New StringBuilder

            For Each szPart As String In rgszParts
                objSBDate.Append(szPart.Substring(0, 1).ToUpper)
            Next

            .WriteLine(mc_szCompareStripBegin)

            ' The result reads like "Updated: date time EST", using the same short date and
            ' lower-cased time forms as the build comment.
            szDate = String.Format("Updated: {0} {1} {2}", Now.ToShortDateString(), Now.ToShortTimeString.ToLower, objSBDate.ToString())

            .WriteLine("<center class=ST>{0}{1}</center>", szDate, szPlaySuspendedText)

            ' The flight heading appears only on per-flight pages; whole-field pages pass Nothing.
            If Not szFlightName Is Nothing AndAlso szFlightName.Length > 0 Then
                .WriteLine("<br>")
                .WriteLine("<center class=RH><u>{0}</u></center>", szFlightName)
            End If

            .WriteLine(mc_szCompareStripEnd)

            .WriteLine("<br><br>")
        End If

        .WriteLine("</head>")

        ' Opening body tag for every page except the match tree.
        If Not bMatchPlayTree Then .WriteLine("<body>")
    End With
End Sub

''' <summary>
''' Schema of the Match table filled by HTMLMatchListingTable, one row per match with both sides
''' filled. MatchGroupRoundID ties each row to MatchRounds, and MatchID ties it to its MatchCard
''' rows, through the relations BuildMatchPlayListing adds. A column with nothing to report stays
''' DBNull, such as a 9999 qualifying score or the tee columns when no pairing group is found.
''' </summary>
Public Function MatchDataTable() As DataTable

    Dim dtReturn As New DataTable("Match")

    With dtReturn.Columns
        .Add("MatchID", GetType(Integer))
        .Add("MatchGroupRoundID", GetType(Integer))
        .Add("AName", GetType(String))
        .Add("ADetail", GetType(String))
        .Add("AMemberID", GetType(Integer))
        .Add("AQualifyingScore", GetType(Integer))
        .Add("BName", GetType(String))
        .Add("BDetail", GetType(String))
        .Add("BMemberID", GetType(Integer))
        .Add("BQualifyingScore", GetType(Integer))
        .Add("Result", GetType(String))
        .Add("Winner", GetType(String))
        .Add("HolesPlayed", GetType(Integer))
        .Add("TeeTime", GetType(Date))
        .Add("TeeDisplay", GetType(String))
        .Add("Tee", GetType(Integer))
        .Add("MatchNumber", GetType(Integer))
        .Add("MatchNumberRelative", GetType(Integer))
        .Add("Finished", GetType(Boolean))
    End With

    Return dtReturn

End Function

''' <summary>
''' Schema of the MatchRounds table, one row per selected match-play round. BuildMatchPlayListing
''' adds each row before that round's matches, so the relation on MatchGroupRoundID finds its
''' parent.
''' </summary>
Public Function MatchRoundDataTable() As DataTable

    Dim dtReturn As New DataTable("MatchRounds")

    With dtReturn.Columns
        .Add("Round", GetType(Integer))
        .Add("RoundID", GetType(Integer))
        .Add("MatchGroupRoundID", GetType(Integer))
        .Add("RoundDate", GetType(Date))
        .Add("Description", GetType(String))
    End With

    Return dtReturn

End Function

''' <summary>
''' Schema of the MatchCard table, one row per hole slot on each printed card block. Course columns
''' stay empty when no course hole is found, score columns stay empty for holes not yet played, and
''' the type columns are set only for non-regular scores.
''' </summary>
Public Function MatchCardDataTable() As DataTable

    Dim dtReturn As New DataTable("MatchCard")

    With dtReturn.Columns
        .Add("MatchID", GetType(Integer))
        .Add("Hole", GetType(Integer))
        .Add("HoleName", GetType(String))
        .Add("CourseHole", GetType(Integer))
        .Add("Par", GetType(Integer))
        .Add("Length", GetType(Integer))
        .Add("Pace", GetType(Integer))
        .Add("HCP", GetType(Integer))
        .Add("AScore", GetType(Integer))
        .Add("AScoreType", GetType(String))
        .Add("BScore", GetType(Integer))
        .Add("BScoreType", GetType(String))
        .Add("ResultAtTime", GetType(Integer))
        .Add("ResultOffset", GetType(Integer))
    End With

    Return dtReturn

End Function

''' <summary>
''' Builds the Flight table for the stroke XML dataset, one row per flight of the group in the order
''' the Flights collection yields them.
''' </summary>
Private Function BuildFlightDataTable(ByVal objFlightGroup As CFlightGroup) As DataTable
    Dim dtReturn As New DataTable("Flight")
    Dim objFlights As CFlights
    Dim objRow As DataRow

    With dtReturn.Columns
        .Add("FlightID", GetType(Integer))
        .Add("Number", GetType(Integer))
        .Add("Name", GetType(String))
    End With

    objFlights = objFlightGroup.Flights()

    For Each objFlight As CFlight In objFlights
        'Build new row
        objRow = dtReturn.NewRow

        'Add row to table
        objRow("FlightID") = objFlight.FlightID
        objRow("Number") = objFlight.Number
        objRow("Name") = objFlight.Name

        dtReturn.Rows.Add(objRow)
    Next

    Return dtReturn

End Function

''' <summary>
''' Builds the single-row General table that heads each XML dataset. The Round columns exist only
''' when a round is passed, and the match group columns only when a match group is passed, so
''' readers of the XML must check for those columns before using them.
''' </summary>
Private Function BuildGeneralDataTable(ByVal bSuspended As Boolean, _
                                       ByVal szSuspended As String, _
                                       ByVal bMultiple As Boolean, _
                                       ByVal bShowDetail As Boolean, _
                                       ByVal bShowTeamPlayerDetail As Boolean, _
                                       ByVal objRound As CTournamentRound, _
                                       ByVal objRounds As CTournamentRounds, _
                                       Optional ByVal objMatchGroup As CMatchGroup = Nothing) As DataTable
    Dim dtReturn As New DataTable("General")
    Dim objRow As DataRow
    Dim objClub As CCourseClub = Nothing
    Dim objCourse As CTournamentCourse

    With dtReturn.Columns
        .Add("TournamentName", GetType(String))
        .Add("PlaySuspended", GetType(Boolean))
        .Add("PlaySuspendedMessage", GetType(String))
        .Add("MultipleCourses", GetType(Boolean))
        .Add("TournamentBeginDate", GetType(Date))
        .Add("TournamentEndDate", GetType(Date))
        .Add("HostClub", GetType(String))
        If Not objRound Is Nothing Then
            .Add("Round", GetType(String))
            .Add("RoundDate", GetType(Date))
        End If
        If Not objMatchGroup Is Nothing Then
            .Add("MatchGroupName", GetType(String))
            .Add("MatchPlayers", GetType(Boolean))
        End If
        .Add("ShowPlayerDetail", GetType(Boolean))
        .Add("ShowTeamPlayerDetail", GetType(Boolean))
    End With

    'Build new row
    objRow = dtReturn.NewRow

    'Add row to table
    objRow("TournamentName") = m_objTPP.Tournament.Name
    objRow("PlaySuspended") = bSuspended
    objRow("PlaySuspendedMessage") = szSuspended
    objRow("MultipleCourses") = bMultiple
    objRow("ShowPlayerDetail") = bShowDetail
    objRow("ShowTeamPlayerDetail") = bShowTeamPlayerDetail
    If Not objRound Is Nothing Then
        ' A missing or empty Description falls back to DescriptionComputed.
        If objRound.Description Is Nothing OrElse objRound.Description.Length = 0 Then
            objRow("Round") = objRound.DescriptionComputed
        Else
            objRow("Round") = objRound.Description
        End If
        objRow("RoundDate") = objRound.DatePlayedBegin
    End If

    ' The tournament dates span every round of the tournament, not only the selected ones: the
    ' earliest DatePlayedBegin and the latest DatePlayedEnd win. With rounds beginning on the
    ' third, first and second day, the begin date is the first day. With no rounds, both columns
    ' stay DBNull.
    If Not objRounds Is Nothing AndAlso objRounds.Count > 0 Then
        Dim dtBegin As Date
        Dim dtEnd As Date
        dtBegin = objRounds(0).DatePlayedBegin
        dtEnd = objRounds(0).DatePlayedEnd
        'This loop sets the start and end dates for the events in the rounds
        For i As Integer = 1 To objRounds.Count - 1
            If dtBegin > objRounds(i).DatePlayedBegin Then dtBegin = objRounds(i).DatePlayedBegin
            If dtEnd < objRounds(i).DatePlayedEnd Then dtEnd = objRounds(i).DatePlayedEnd
        Next
        objRow("TournamentBeginDate") = dtBegin
        objRow("TournamentEndDate") = dtEnd
    End If

    'Get Host Club Information
    objCourse = m_objTPP.Tournament.Courses(0)
    ' The host club is taken from the first tournament course. If no course or club is found,
    ' HostClub stays DBNull.
    If Not objCourse Is Nothing Then objClub = objCourse.CourseObject.CourseClub
    If Not objClub Is Nothing Then objRow("HostClub") = objClub.Name
    If Not objMatchGroup Is Nothing Then
        objRow("MatchGroupName") = objMatchGroup.Name
        objRow("MatchPlayers") = objMatchGroup.Players
    End If

    dtReturn.Rows.Add(objRow)

    Return dtReturn

End Function

#End Region 'Shared HTML Build Routine--------------------------------------------------------------------------

#Region "Stroke Play Listing Build Routine-----------------------------------------------------------------------"

''' <summary>
''' Builds every stroke-play page. Results are calculated only if some page needs them, individual
''' and team separately; the XML data page forces the individual calculation and, in team mode, the
''' team one too. Team cards and team pages are written before player cards and player pages. Within
''' each family the top-N leaderboard is built last, because it rewrites the setup's Filename with
''' nTop appended and the rank page built earlier uses that same setup object.
''' </summary>
Public Sub BuildStrokePlayReport(Optional ByVal nTop As Integer = mc_nStrokeTop)
    SetProgressBar(mc_szProgressStroke, 0)

    Dim bShowAsterisk As Boolean = False
    Dim bMultipleCourseTeamsUsed As Boolean

    'Get some report information
    Dim objStoredResults As CRealTimeStrokeResults = Nothing
    Dim objTeamStoredResult As CRealTimeStrokeResults = Nothing
    Dim objStrokePlayReport As TPPRealTimeReportInfo
    Dim objStrokePlayAlpha As TPPRealTimeReportInfo
    Dim objStrokePlaySubtotal As TPPRealTimeReportInfo
    Dim objStrokePlayPlaces As TPPRealTimeReportInfo
    Dim objReportCSS As TPPRealTimeReportInfo

    'Team Stuff
    Dim objTeamStrokePlayReport As TPPRealTimeReportInfo
    Dim objTeamStrokePlayAlpha As TPPRealTimeReportInfo
    Dim objTeamStrokePlaySubtotal As TPPRealTimeReportInfo

    With m_objParams
        objStrokePlayReport = .ReportSetup(TPPRealTimeReportList.Stroke, False)
        objStrokePlaySubtotal = .ReportSetup(TPPRealTimeReportList.StrokeCompleted, False)
        objStrokePlayAlpha = .ReportSetup(TPPRealTimeReportList.StrokeAlpha, False)
        objReportCSS = .ReportSetup(TPPRealTimeReportList.TPPRealTime, False)
        objTeamStrokePlayReport = .ReportSetup(TPPRealTimeReportList.StrokeTeam, False)
        objTeamStrokePlaySubtotal = .ReportSetup(TPPRealTimeReportList.StrokeCompletedTeam, False)
        objTeamStrokePlayAlpha = .ReportSetup(TPPRealTimeReportList.StrokeAlphaTeam, False)
        objStrokePlayPlaces = .ReportSetup(TPPRealTimeReportList.TPPClubhouseStrokeData, False)
    End With

    Dim objCalculation As New CRealTimeCalculation(m_objTPP)
    ' Team mode is switched on by any positive TeamGroupID. Without it, no team results, team
    ' pages or team cards are produced.
    Dim bCalculateTeamsOnly As Boolean = (m_objParams.TeamGroupID > 0)

    If bCalculateTeamsOnly Then
        If objTeamStrokePlayReport.Include <> TPPRealTimeHTMLInclude.No OrElse _
                objTeamStrokePlaySubtotal.Include <> TPPRealTimeHTMLInclude.No OrElse _
                objTeamStrokePlayAlpha.Include <> TPPRealTimeHTMLInclude.No OrElse _
                objStrokePlayPlaces.Include <> TPPRealTimeHTMLInclude.No Then

            objTeamStoredResult = objCalculation.CalculateStrokePlayResults(True)
            bMultipleCourseTeamsUsed = objTeamStoredResult.MultipleCoursesUsed
        End If
    End If


    'Only calculate stroke play results if we want something that uses them
    If objStrokePlayReport.Include <> TPPRealTimeHTMLInclude.No OrElse _
            objStrokePlaySubtotal.Include <> TPPRealTimeHTMLInclude.No OrElse _
            objStrokePlayAlpha.Include <> TPPRealTimeHTMLInclude.No OrElse _
            objStrokePlayPlaces.Include <> TPPRealTimeHTMLInclude.No Then
        objStoredResults = objCalculation.CalculateStrokePlayResults(False)
        bShowAsterisk = objStoredResults.MultipleCoursesUsed
    End If

    'Someone on page 1 or page 2 of leaderboard has to have a score.  Score cards for people not on the 
    'leaderboard on page 1 or 2 are hidden so the page looks better
    Dim bFirstAndLast As Boolean = True
    ' bFirstAndLast is passed to HTMLStrokeListing as bFirstAnd10, and from there to
    ' BuildHTMLFooter as bShowAsterisk, so it decides whether listing pages carry the tenth-tee
    ' note. Individual results take precedence; the team value is used only when no individual
    ' results were calculated, and True is kept when neither was.
    If Not objStoredResults Is Nothing Then
        bFirstAndLast = objStoredResults.FirstAnd10
    ElseIf Not objTeamStoredResult Is Nothing Then
        bFirstAndLast = objTeamStoredResult.FirstAnd10
    End If

    'Get the report options
    Dim objOptions As TPPRealTimeReportOptions = m_objParams.ReportOptions(False)
    Dim objIncludeInfo As TPPRealTimeIncludeInfo = m_objParams.ReportInclude(False)
    Dim szStrokePath As String = m_objParams.ReportPath(False)
    Dim bPlaySuspended As Boolean = m_objParams.PlaySuspended
    Dim szPlaySuspended As String = m_objParams.PlaySuspendedMessage

    'Create a counter and determine the limit based on the round report.
    '20 % of the progress bar is used for each set of score cards produced
    Dim nProgressMarker As Double = 0
    Dim nProgressMax As Integer
    Dim nProgressStep As Double
    Dim nPieces As Integer
    Dim nPiecesMax As Integer

    'Find the maximum round selected
    Dim arrSelectedRounds() As Integer = m_objParams.SelectedRounds
    Dim objRounds As CTournamentRounds = m_objTPP.Tournament.Rounds
    Dim objRoundMax As CTournamentRound = GetStrokePlayMaxRound(arrSelectedRounds, objRounds)

    ' Without a maximum stroke round, no page is written and the method only drives the progress
    ' bar to 100 and clears it.
    If Not objRoundMax Is Nothing Then

        ' nPiecesMax counts the hole-by-hole card sets, each worth mc_nProgressStrokeCard percent.
        ' The Teams choice counts only in team mode, matching when team cards are actually built
        ' below.
        Select Case objOptions.Scorecards
            Case TPPRealTimeHTMLScorecards.None
                nPiecesMax = 0
            Case TPPRealTimeHTMLScorecards.Players
                nPiecesMax = 1
            Case TPPRealTimeHTMLScorecards.Teams
                If bCalculateTeamsOnly Then nPiecesMax = 1
            Case TPPRealTimeHTMLScorecards.Both
                nPiecesMax = 1
                If bCalculateTeamsOnly Then nPiecesMax += 1
        End Select

        ' Each included page counts toward the step count. The rank page counts twice because it
        ' also yields the top-N leaderboard, which adds its own step.
        If objStrokePlayReport.Include <> TPPRealTimeHTMLInclude.No Then nPieces += 2
        If objStrokePlayAlpha.Include <> TPPRealTimeHTMLInclude.No Then nPieces += 1
        If objStrokePlaySubtotal.Include <> TPPRealTimeHTMLInclude.No Then nPieces += 1
        If objStrokePlayPlaces.Include <> TPPRealTimeHTMLInclude.No Then nPieces += 1

        If bCalculateTeamsOnly Then
            If objTeamStrokePlayReport.Include <> TPPRealTimeHTMLInclude.No Then nPieces += 2
            If objTeamStrokePlayAlpha.Include <> TPPRealTimeHTMLInclude.No Then nPieces += 1
            If objTeamStrokePlaySubtotal.Include <> TPPRealTimeHTMLInclude.No Then nPieces += 1
        End If

        ' Worked example: both card sets in team mode give nPiecesMax 2, so 100 - 2*20 = 60
        ' percent remains. With only the rank page (2 pieces) and the alphabetical page (1) on,
        ' each step is 60/3 = 20. If nPieces is 0 the step is infinite but is never added, since
        ' every step added below belongs to a page that was counted.
        nProgressMax = 100 - nPiecesMax * mc_nProgressStrokeCard
        nProgressMarker = 0
        nProgressStep = nProgressMax / nPieces

        'Create a sort object for producing the response sets
        Dim objSort As New CRealTimeStrokeResultsSort(CRealTimeStrokeResultsSort.SortMethod.Rank)
        ' objFlightGroup stays Nothing unless FlightGroupID is positive and Find resolves it. In
        ' that case no per-flight pages and no XML flight table are made.
        Dim objFlightGroup As CFlightGroup = Nothing
        Dim objFlights As CFlights = Nothing
        Dim objFlightResultsHash As Hashtable = Nothing
        Dim objFlightResults As CRealTimeStrokeResults

        'Get the flight group object
        If m_objTPP.Parameters.FlightGroupID > 0 Then objFlightGroup = m_objTPP.Tournament.FlightGroups.Find(m_objTPP.Parameters.FlightGroupID)

        'Produce the XML dataset
        If objStrokePlayPlaces.Include <> TPPRealTimeHTMLInclude.No Then
            ' Individual results exist here because this page being on forced their calculation;
            ' in team mode the same holds for the team results.
            Dim objDataSet As DataSet
            objDataSet = objStoredResults.ToDataSet()

            'Add the team tables to the dataset
            If bCalculateTeamsOnly Then
                Dim dsTeams As DataSet
                dsTeams = objTeamStoredResult.ToDataSet
                ' Tables are copied because a DataTable already owned by one DataSet cannot be
                ' added to another.
                For Each objTable As DataTable In dsTeams.Tables
                    objDataSet.Tables.Add(objTable.Copy)
                Next
            End If

            ' MultipleCourses is set if either the team or the individual calculation saw several
            ' courses. The two show-detail flags are simply whether each detail option differs
            ' from None.
            objDataSet.Tables.Add(BuildGeneralDataTable(bPlaySuspended, szPlaySuspended, bMultipleCourseTeamsUsed OrElse bShowAsterisk, Not objOptions.PlayerDetail = TPPRealTimeHTMLPlayerDetail.None, Not objOptions.TeamPlayerDetail = TPPRealTimeHTMLPlayerDetail.None, objRoundMax, objRounds))

            If Not objFlightGroup Is Nothing Then
                If Not objFlightGroup Is Nothing Then
                    objDataSet.Tables.Add(BuildFlightDataTable(objFlightGroup))
                End If
            End If

            ' The schema is written inline, so a reader of the file gets the column types back.
            objDataSet.WriteXml(Path.Combine(szStrokePath, objStrokePlayPlaces.Filename), XmlWriteMode.WriteSchema)
            nProgressMarker += nProgressStep
            SetProgressBar(mc_szProgressStroke, CInt(nProgressMarker))
        End If

        'If multiple flights, create a hash table so they are not calculated each time
        If Not objFlightGroup Is Nothing Then
            ' Flight subsets are filtered once and cached by FlightID. In team mode the cache
            ' holds team subsets, which is why the individual per-flight pages further down run
            ' only outside team mode.
            objFlights = objFlightGroup.Flights
            objFlightResultsHash = New Hashtable
            For Each objFlight As CFlight In objFlights
                ' If neither result set exists the cache stays empty. That is harmless, because
                ' every page that reads the cache requires the result set that fills it.
                If bCalculateTeamsOnly AndAlso Not objTeamStoredResult Is Nothing Then
                    objFlightResultsHash.Add(objFlight.FlightID, objTeamStoredResult.FlightFilter(objFlight.FlightID))
                ElseIf Not objStoredResults Is Nothing Then
                    objFlightResultsHash.Add(objFlight.FlightID, objStoredResults.FlightFilter(objFlight.FlightID))
                End If
            Next
        End If

        'Build the team scorecards
        If bCalculateTeamsOnly Then
            ' Team cards come first, and they are built only in team mode and only for the Teams
            ' or Both choice.
            Select Case objOptions.Scorecards
                Case TPPRealTimeHTMLScorecards.Teams, TPPRealTimeHTMLScorecards.Both
                    If Not objTeamStoredResult Is Nothing Then
                        Call HTMLProduceStrokePlayHBH(True, objReportCSS, objTeamStoredResult, objRoundMax, objIncludeInfo, objOptions, bPlaySuspended, szPlaySuspended, szStrokePath, m_objTPP.Tournament.Name)
                    End If
                    ' The card step is added even when there were no team results, keeping the
                    ' total in line with nPiecesMax.
                    nProgressMarker += mc_nProgressStrokeCard
                    SetProgressBar(mc_szProgressStroke, CInt(nProgressMarker))
            End Select
        End If

        'Team listing by rank with the projected cut
        If bCalculateTeamsOnly AndAlso objTeamStrokePlayReport.Include <> TPPRealTimeHTMLInclude.No Then

            'Sort the array list
            objSort.Sort = CRealTimeStrokeResultsSort.SortMethod.Rank
            ' The team rank page passes True for the projected cut. The alphabetical, on-course
            ' and top-N pages pass False.
            objTeamStoredResult.Sort(objSort)

            Call HTMLStrokeListing(bCalculateTeamsOnly, objTeamStoredResult, objOptions, objTeamStrokePlayReport, objReportCSS, szStrokePath, objIncludeInfo, False, False, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bMultipleCourseTeamsUsed, objRounds, objRoundMax, Nothing, bFirstAndLast, True)

            'Only sort by flight if multiple or hole in one flights available
            If Not objFlightGroup Is Nothing Then
                For Each objFlight As CFlight In objFlights
                    ' The Hashtable returns Object; assigning it to the typed variable relies on
                    ' Option Strict Off.
                    objFlightResults = objFlightResultsHash(objFlight.FlightID)
                    objFlightResults.Sort(objSort)
                    Call HTMLStrokeListing(bCalculateTeamsOnly, objFlightResults, objOptions, objTeamStrokePlayReport, objReportCSS, _
                            szStrokePath, objIncludeInfo, False, False, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bMultipleCourseTeamsUsed, _
                            objRounds, objRoundMax, objFlight, bFirstAndLast, True)
                Next
            End If
            nProgressMarker += nProgressStep
            SetProgressBar(mc_szProgressStroke, CInt(nProgressMarker))
        End If

        'Create the alphabetical team listing
        If bCalculateTeamsOnly AndAlso objTeamStrokePlayAlpha.Include <> TPPRealTimeHTMLInclude.No Then

            'Sort the array list
            objSort.Sort = CRealTimeStrokeResultsSort.SortMethod.AlphaNoFlight
            ' The whole-field alphabetical page sorts with AlphaNoFlight, and the per-flight pages
            ' below switch to Alpha.
            objTeamStoredResult.Sort(objSort)

            Call HTMLStrokeListing(bCalculateTeamsOnly, objTeamStoredResult, objOptions, objTeamStrokePlayAlpha, objReportCSS, szStrokePath, objIncludeInfo, False, True, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bMultipleCourseTeamsUsed, objRounds, objRoundMax, Nothing, bFirstAndLast, False)

            'Only sort by flight if multiple or hole in one flights available
            If Not objFlightGroup Is Nothing Then
                'Sort the array list
                objSort.Sort = CRealTimeStrokeResultsSort.SortMethod.Alpha
                For Each objFlight As CFlight In objFlights
                    objFlightResults = objFlightResultsHash(objFlight.FlightID)
                    objFlightResults.Sort(objSort)
                    Call HTMLStrokeListing(bCalculateTeamsOnly, objFlightResults, objOptions, objTeamStrokePlayAlpha, objReportCSS, _
                            szStrokePath, objIncludeInfo, False, True, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bMultipleCourseTeamsUsed, _
                            objRounds, objRoundMax, objFlight, bFirstAndLast, False)
                Next
            End If
            nProgressMarker += nProgressStep
            SetProgressBar(mc_szProgressStroke, CInt(nProgressMarker))
        End If

        'Create the on the course team listing
        If bCalculateTeamsOnly AndAlso objTeamStrokePlaySubtotal.Include <> TPPRealTimeHTMLInclude.No Then

            'Sort the array list
            objSort.Sort = CRealTimeStrokeResultsSort.SortMethod.Rank
            ' The team on-course page sorts by Rank, whereas the individual on-course page sorts
            ' by OnCourseRank.
            objTeamStoredResult.Sort(objSort)

            Call HTMLStrokeListing(bCalculateTeamsOnly, objTeamStoredResult, objOptions, objTeamStrokePlaySubtotal, objReportCSS, _
                    szStrokePath, objIncludeInfo, True, False, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bMultipleCourseTeamsUsed, _
                    objRounds, objRoundMax, Nothing, bFirstAndLast, False)

            If Not objFlightGroup Is Nothing Then
                For Each objFlight As CFlight In objFlights
                    objFlightResults = objFlightResultsHash(objFlight.FlightID)
                    objFlightResults.Sort(objSort)
                    Call HTMLStrokeListing(bCalculateTeamsOnly, objFlightResults, objOptions, objTeamStrokePlaySubtotal, objReportCSS, _
                            szStrokePath, objIncludeInfo, True, False, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bMultipleCourseTeamsUsed, _
                            objRounds, objRoundMax, objFlight, bFirstAndLast, False)
                Next
            End If
            nProgressMarker += nProgressStep
            SetProgressBar(mc_szProgressStroke, CInt(nProgressMarker))
        End If

        'build Team leaderboard
        If bCalculateTeamsOnly AndAlso objTeamStrokePlayReport.Include <> TPPRealTimeHTMLInclude.No Then

            'Create the filename
            objTeamStrokePlayReport.Filename = String.Format("{0}{1}{2}", Path.GetFileNameWithoutExtension(objTeamStrokePlayReport.Filename), nTop, Path.GetExtension(objTeamStrokePlayReport.Filename))

            'Sort the array list
            objSort.Sort = CRealTimeStrokeResultsSort.SortMethod.Rank
            ' Filename now carries nTop, e.g. team.html has become team25.html. That is why this
            ' block must come after the team rank page, which uses the original name from the same
            ' setup object.
            objTeamStoredResult.Sort(objSort)
            ' PositionFilter is given nTop and the rank-sorted results, and the subset it returns
            ' is what this page lists; the flight pages below do the same per flight.
            Dim objTop As CRealTimeStrokeResults = objTeamStoredResult.PositionFilter(nTop)

            'Settings bTeamBuild to true will just produce team scorecard links
            Call HTMLStrokeListing(bCalculateTeamsOnly, objTop, objOptions, objTeamStrokePlayReport, objReportCSS, _
                    szStrokePath, objIncludeInfo, False, False, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bMultipleCourseTeamsUsed, _
                    objRounds, objRoundMax, Nothing, bFirstAndLast, False)

            If Not objFlightGroup Is Nothing Then
                For Each objFlight As CFlight In objFlights
                    objFlightResults = objFlightResultsHash(objFlight.FlightID)
                    objFlightResults.Sort(objSort)
                    objTop = objFlightResults.PositionFilter(nTop)
                    Call HTMLStrokeListing(bCalculateTeamsOnly, objTop, objOptions, objTeamStrokePlayReport, objReportCSS, _
                            szStrokePath, objIncludeInfo, False, False, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bMultipleCourseTeamsUsed, _
                            objRounds, objRoundMax, objFlight, bFirstAndLast, False)
                Next
            End If
            nProgressMarker += nProgressStep
            SetProgressBar(mc_szProgressStroke, CInt(nProgressMarker))
        End If


        'Produce the player cards.  All players at once vs teams one at a time
        Select Case objOptions.Scorecards
            ' Player cards are written in one call for all individual results, after all team
            ' output.
            Case TPPRealTimeHTMLScorecards.Players, TPPRealTimeHTMLScorecards.Both
                If Not objStoredResults Is Nothing Then
                    'Actually build the HBH Scorecard
                    Call HTMLProduceStrokePlayHBH(False, objReportCSS, objStoredResults, objRoundMax, objIncludeInfo, objOptions, bPlaySuspended, szPlaySuspended, szStrokePath, m_objTPP.Tournament.Name)
                End If
                nProgressMarker += mc_nProgressStrokeCard
                SetProgressBar(mc_szProgressStroke, CInt(nProgressMarker))
        End Select


        'Build listing by rank
        If objStrokePlayReport.Include <> TPPRealTimeHTMLInclude.No Then

            'Sort the array list
            objSort.Sort = CRealTimeStrokeResultsSort.SortMethod.Rank
            ' Individual rank page, with the projected cut. Its per-flight versions are skipped in
            ' team mode because the flight cache then holds team subsets.
            objStoredResults.Sort(objSort)

            Call HTMLStrokeListing(False, objStoredResults, objOptions, objStrokePlayReport, objReportCSS, szStrokePath, objIncludeInfo, False, False, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bShowAsterisk, objRounds, objRoundMax, Nothing, bFirstAndLast, True)
            If Not objFlightGroup Is Nothing AndAlso Not bCalculateTeamsOnly Then
                For Each objFlight As CFlight In objFlights
                    objFlightResults = objFlightResultsHash(objFlight.FlightID)
                    objFlightResults.Sort(objSort)
                    Call HTMLStrokeListing(False, objFlightResults, objOptions, objStrokePlayReport, objReportCSS, szStrokePath, objIncludeInfo, False, False, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bShowAsterisk, objRounds, objRoundMax, objFlight, bFirstAndLast, True)
                Next
            End If
            nProgressMarker += nProgressStep
            SetProgressBar(mc_szProgressStroke, CInt(nProgressMarker))
        End If

        'Build alphabetical listing
        If objStrokePlayAlpha.Include <> TPPRealTimeHTMLInclude.No Then

            'Sort the array list
            objSort.Sort = CRealTimeStrokeResultsSort.SortMethod.AlphaNoFlight
            objStoredResults.Sort(objSort)

            Call HTMLStrokeListing(False, objStoredResults, objOptions, objStrokePlayAlpha, objReportCSS, szStrokePath, objIncludeInfo, False, True, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bShowAsterisk, objRounds, objRoundMax, Nothing, bFirstAndLast, False)
            If Not objFlightGroup Is Nothing AndAlso Not bCalculateTeamsOnly Then
                'Each flight alphabetically
                objSort.Sort = CRealTimeStrokeResultsSort.SortMethod.Alpha
                For Each objFlight As CFlight In objFlights
                    objFlightResults = objFlightResultsHash(objFlight.FlightID)
                    objFlightResults.Sort(objSort)
                    Call HTMLStrokeListing(False, objFlightResults, objOptions, objStrokePlayAlpha, objReportCSS, szStrokePath, objIncludeInfo, False, True, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bShowAsterisk, objRounds, objRoundMax, objFlight, bFirstAndLast, False)
                Next
            End If
            nProgressMarker += nProgressStep
            SetProgressBar(mc_szProgressStroke, CInt(nProgressMarker))
        End If

        'Build on the course listing
        If objStrokePlaySubtotal.Include <> TPPRealTimeHTMLInclude.No Then

            'Sort the array list
            objSort.Sort = CRealTimeStrokeResultsSort.SortMethod.OnCourseRank
            ' The OnCourseRank order feeds the "not completed or started" divider that
            ' HTMLStrokeListing inserts.
            objStoredResults.Sort(objSort)

            Call HTMLStrokeListing(False, objStoredResults, objOptions, objStrokePlaySubtotal, objReportCSS, szStrokePath, objIncludeInfo, True, False, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bShowAsterisk, objRounds, objRoundMax, Nothing, bFirstAndLast, False)
            If Not objFlightGroup Is Nothing AndAlso Not bCalculateTeamsOnly Then
                For Each objFlight As CFlight In objFlights
                    objFlightResults = objFlightResultsHash(objFlight.FlightID)
                    objFlightResults.Sort(objSort)
                    Call HTMLStrokeListing(False, objFlightResults, objOptions, objStrokePlaySubtotal, objReportCSS, szStrokePath, objIncludeInfo, True, False, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bShowAsterisk, objRounds, objRoundMax, objFlight, bFirstAndLast, False)
                Next
            End If
            nProgressMarker += nProgressStep
            SetProgressBar(mc_szProgressStroke, CInt(nProgressMarker))
        End If

        'build leaderboard release
        If objStrokePlayReport.Include <> TPPRealTimeHTMLInclude.No Then

            'Create the filename
            objStrokePlayReport.Filename = String.Format("{0}{1}{2}", Path.GetFileNameWithoutExtension(objStrokePlayReport.Filename), nTop, Path.GetExtension(objStrokePlayReport.Filename))

            'Sort the array list
            objSort.Sort = CRealTimeStrokeResultsSort.SortMethod.Rank
            ' Same renaming as the team leaderboard, e.g. leader.html becomes leader25.html, so
            ' the individual rank page above must already be written.
            objStoredResults.Sort(objSort)
            Dim objTop As CRealTimeStrokeResults = objStoredResults.PositionFilter(nTop)

            'Settings bTeamBuild to true will just produce score card links so don't produce another set of score cards
            Call HTMLStrokeListing(False, objTop, objOptions, objStrokePlayReport, objReportCSS, szStrokePath, objIncludeInfo, False, False, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bShowAsterisk, objRounds, objRoundMax, Nothing, bFirstAndLast, False)
            If Not objFlightGroup Is Nothing AndAlso Not bCalculateTeamsOnly Then
                For Each objFlight As CFlight In objFlights
                    objFlightResults = objFlightResultsHash(objFlight.FlightID)
                    objFlightResults.Sort(objSort)
                    objTop = objFlightResults.PositionFilter(nTop)
                    Call HTMLStrokeListing(False, objTop, objOptions, objStrokePlayReport, objReportCSS, szStrokePath, objIncludeInfo, False, False, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, bShowAsterisk, objRounds, objRoundMax, objFlight, bFirstAndLast, False)
                Next
            End If
            nProgressMarker += nProgressStep
            SetProgressBar(mc_szProgressStroke, CInt(nProgressMarker))
        End If
    End If

    ' Forces the bar to 100 whatever the step rounding left, then clears the caption and value.
    SetProgressBar(mc_szProgressStroke, 100)
    SetProgressBar(Nothing, 0)
End Sub

''' <summary>
''' Writes one listing page: rank, alphabetical, on-course or top-N, for the whole field or for one
''' flight. Flight pages insert an underscore and the flight number before the extension, so
''' leader.html for flight 2 becomes leader_2.html. Rows go through
''' HTMLProduceStrokePlayListingLine. With teams and PlayersOnTeamReport, each team row is followed
''' by its players' rows.
''' </summary>
Private Sub HTMLStrokeListing(ByVal bTeams As Boolean, _
                              ByVal objResults As CRealTimeStrokeResults, _
                              ByVal objReportOptions As TPPRealTimeReportOptions, _
                              ByVal objReportInfo As TPPRealTimeReportInfo, _
                              ByVal objReportCSS As TPPRealTimeReportInfo, _
                              ByVal szOutputPath As String, _
                              ByVal objInclude As TPPRealTimeIncludeInfo, _
                              ByVal bOnCourse As Boolean, _
                              ByVal bAlpha As Boolean, _
                              ByVal szHeader As String, _
                              ByVal bPlaySuspended As Boolean, _
                              ByVal szPlaySuspended As String, _
                              ByVal bMultipleCourses As Boolean, _
                              ByVal objRounds As CTournamentRounds, _
                              ByVal objMaxRound As CTournamentRound, _
                              ByVal objFlight As CFlight, _
                              ByVal bFirstAnd10 As Boolean, _
                              Optional ByVal bUseProjectedCut As Boolean = False)

    Dim bFailedToQualify As Boolean
    Dim bNotStarted As Boolean
    Dim bColumnExists As Boolean
    Dim chLetter As Char
    Dim chLastLetter As Char
    Dim nNameRows As Integer
    Dim drCut As DataRow
    Dim bProjectedCut As Boolean
    Dim szFileName As String
    Dim szFlightName As String = Nothing

    If objFlight Is Nothing Then
        szFileName = objReportInfo.Filename
    Else
        szFlightName = objFlight.Name
        szFileName = String.Format("{0}_{1}{2}", Path.GetFileNameWithoutExtension(objReportInfo.Filename), objFlight.Number, Path.GetExtension(objReportInfo.Filename))
    End If

    Dim objWriter As New StreamWriter(Path.Combine(szOutputPath, szFileName), False)

    Dim bPlayersAndTeams As Boolean = (bTeams AndAlso objReportOptions.PlayersOnTeamReport)

    BuildHTMLHeader(objWriter, objReportCSS, szHeader, objInclude, objReportOptions, szOutputPath, bPlaySuspended, szPlaySuspended, False, szFlightName)


    Dim objResult As CRealTimeStrokeResult
    Dim objResultRound As CRealTimeStrokeResult


    'holds the expected cut number
    Dim nCut As Integer

    ' Alphabetical pages start with a jump bar holding one link per change of first letter, taken
    ' from LastName or, when that is empty, from Name. On a name-sorted list each letter appears
    ' once and matches an anchor written in the rows below.
    If bAlpha Then   'Alphabetical Listing

        chLastLetter = " "c
        objWriter.WriteLine("<table border=1 cellpadding=2 cellspacing=1 width=100% class=TL>")
        objWriter.WriteLine("<tr {0}>", mc_szClassHeader)

        For Each objResult In objResults
            With objResult
                If .LastName Is Nothing OrElse .LastName.Length = 0 Then
                    chLetter = .Name.ToCharArray()(0)
                Else
                    chLetter = .LastName.ToCharArray()(0)
                End If
            End With

            If chLetter <> chLastLetter Then
                Call objWriter.WriteLine("<th><a href=""#{0}"">{0}</a>", chLetter)
                chLastLetter = chLetter
            End If
        Next

        objWriter.WriteLine("</tr></table><br>")
    End If

    'Produce the Header Information
    HTMLStrokeListingBuildTable(objWriter, objMaxRound, objRounds, objReportOptions, bOnCourse, bTeams)

    'Set the number of columns in the list report
    nNameRows = 12
    ' nNameRows is the column count used for colspans. Position, name, Today, Hole, Total, six
    ' round columns and the final Total make 12, plus one for the detail column and one for
    ' Overall on on-course pages.
    bColumnExists = HTMLDisplayColumnExists(bTeams, objReportOptions)
    If bColumnExists Then nNameRows += 1
    If bOnCourse Then nNameRows += 1

    chLetter = " "c
    chLastLetter = " "c
    Dim i As Integer
    i = 0

    Dim szPrefix As String
    If bTeams Then szPrefix = mc_szCardteam Else szPrefix = mc_szCardPlayer

    'Set to false before each loop produces the printing of the "Projected Cut"
    'The cut row only is only printed at the first instance where it is found
    'in the array list
    drCut = Nothing
    bProjectedCut = False

    'If at this point the project cut is needed the table and row object needs to be prepared at this point
    If bUseProjectedCut AndAlso Not objResults.ProjectedCut Is Nothing AndAlso objResults.ProjectedCut.Rows.Count > 0 Then
        ' The projected cut applies only on pages that ask for it and only when the results carry
        ' cut rows. Flight pages look up the cut row by FlightID, the whole field by 0.
        Dim nFlightID As Integer
        If objFlight Is Nothing Then
            nFlightID = 0
        Else
            nFlightID = objFlight.FlightID
        End If
        drCut = objResults.ProjectedCutRow(nFlightID)
    End If

    'Output the table of results with user selected format
    With objWriter
        For Each objResult In objResults
            ' Letter divider rows mirror the jump bar: a named anchor for the letter, then a link
            ' back to the TOP anchor spanning the remaining columns.
            If bAlpha Then
                If objResult.LastName Is Nothing OrElse objResult.LastName.Length = 0 Then
                    chLetter = objResult.Name.ToCharArray()(0)
                Else
                    chLetter = objResult.LastName.ToCharArray()(0)
                End If

                If chLetter <> chLastLetter Then
                    'The first letter changed so add a letter header with an anchor
                    chLastLetter = chLetter
                    Call .Write("<tr align=center>")
                    Call .Write(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                    Call .Write("<th><a name=""{0}"">- {0} -", chLetter)
                    Call .Write("<td colspan={0}><i><a href=""#TOP"">Return to the top</td>", nNameRows - 2)
                    Call .WriteLine("</tr>")
                End If
            Else
                'Determine if this line needs to contain a "Failed to Qualify" line
                If objResult.Status <> TPPStatus.Active OrElse objResult.Cut Then
                    ' The first result that is not Active, or is marked Cut, opens the failed
                    ' section. The heading row appears only with SeparateCut, but the flag is set
                    ' either way and passed on as bCutSet, so every later row shows a blank
                    ' position.
                    If Not bFailedToQualify Then
                        bFailedToQualify = True
                        If objReportOptions.SeparateCut Then
                            Call .WriteLine("<tr height=50 valign=center align=center><th colspan={0}><u>Failed to Qualify</u></tr>", nNameRows)
                        End If
                    End If
                ElseIf bOnCourse AndAlso objResult.Hole < objMaxRound.RoundLength AndAlso Not bNotStarted Then
                    ' On on-course pages, the first active result whose hole count is below the
                    ' round length gets a one-time divider labelled Teams or Players.
                    bNotStarted = True
                    Dim szPlayerType As String
                    If bTeams Then szPlayerType = "Teams" Else szPlayerType = "Players"
                    Call .WriteLine("<tr height=50 valign=center align=center><th colspan={0}><u>{1} that have not completed or started play</u></tr>", nNameRows, szPlayerType)
                End If
            End If

            'Determine if we should be inserting a projected cut line.
            'If a cut line has been found in the array list then don't print it again.
            If Not drCut Is Nothing AndAlso Not bProjectedCut Then
                ' The cut line goes before the first row whose TotalToPar is above the cut. With a
                ' cut of +3 and rows at +2, +3 and +4, the line lands between +3 and +4.
                ' bProjectedCut stops it being written twice.
                nCut = CInt(drCut("ToPar"))
                'The list of competitors is sorted by score.  If the "Projected Cut To Par" is found in the sorted list
                'then print the "Projected Cut" line and then set the bProjectedCut flag so it is not printed again.
                If objResult.TotalToPar > nCut Then
                    bProjectedCut = True
                    Call .WriteLine("<tr height=50 valign=center align=center><td colspan={0} align=center valign=center>", nNameRows)
                    Call .WriteLine("<u><b>Projected Cut: {0} ({1})</b></u>", drCut("ToParDisplay"), drCut("ScoreDisplay"))
                    Call .WriteLine("</td></tr>")
                End If
            End If

            'produce the listing
            If bPlayersAndTeams Then
                ' Team rows here always use the ER classes and player rows the OR classes. Player
                ' rows also get blank position and to-par cells, and the counter i advances once
                ' per team.
                HTMLProduceStrokePlayListingLine(objWriter, True, bColumnExists, bMultipleCourses, objMaxRound, objResult, True, objReportOptions, bOnCourse, mc_szCardteam, False, bFailedToQualify)
                For Each objResultRound In objResult.PlayerDetails
                    HTMLProduceStrokePlayListingLine(objWriter, False, bColumnExists, bMultipleCourses, objMaxRound, objResultRound, False, objReportOptions, bOnCourse, mc_szCardPlayer, True, False)
                Next
            Else
                ' Rows alternate: the first row (i = 0) gets the OR family, the second the ER
                ' family, and so on.
                HTMLProduceStrokePlayListingLine(objWriter, bTeams, bColumnExists, bMultipleCourses, objMaxRound, objResult, (i Mod 2 = 1), objReportOptions, bOnCourse, szPrefix, bPlayersAndTeams, bFailedToQualify)
            End If
            i += 1
        Next

    End With 'objWriter


    Call objWriter.WriteLine("</table>")
    Call objWriter.WriteLine("</body>")

    BuildHTMLFooter(objWriter, objInclude, szOutputPath, bFirstAnd10)

    Call objWriter.WriteLine("</html>")

    Call objWriter.Close()

End Sub

''' <summary>
''' Writes one listing row with these columns: optional Overall, Position, linked name, optional
''' detail, Today, Hole, total to par, six round scores and total strokes. Active and Verified
''' results get the scoring cells. Any other status gets its total display plus two blanks in their
''' place, and its status name in the last column.
''' </summary>
Private Sub HTMLProduceStrokePlayListingLine(ByVal objWriter As StreamWriter, _
                                             ByVal bTeams As Boolean, _
                                             ByVal bDisplayColumnExists As Boolean, _
                                             ByVal bMultipleCourses As Boolean, _
                                             ByVal objMaxRound As CTournamentRound, _
                                             ByVal objResult As CRealTimeStrokeResult, _
                                             ByVal bEvenRow As Boolean, _
                                             ByVal objOptions As TPPRealTimeReportOptions, _
                                             ByVal bOnTheCourse As Boolean, _
                                             ByVal szScoreCardName As String, _
                                             Optional ByVal bPlayersAndTeams As Boolean = False, _
                                             Optional ByVal bCutSet As Boolean = False)

    Dim nHoleCount As Integer
    Dim bLinkScoreCard As Boolean

    nHoleCount = CInt(objMaxRound.RoundLength)

    ' Links follow the Scorecards option: Players links only non-team rows, Teams only team rows,
    ' Both every row, and None no row.
    Select Case objOptions.Scorecards
        Case TPPRealTimeHTMLScorecards.None
            bLinkScoreCard = False
        Case TPPRealTimeHTMLScorecards.Players
            bLinkScoreCard = Not bTeams
        Case TPPRealTimeHTMLScorecards.Teams
            bLinkScoreCard = bTeams
        Case TPPRealTimeHTMLScorecards.Both
            bLinkScoreCard = True
    End Select

    Dim objResultRound As CRealTimeStrokeResultRound
    Dim objHighResultRound As CRealTimeStrokeResultRound
    Dim objLowResultRound As CRealTimeStrokeResultRound

    Dim szClass As String
    Dim szClassRoundOver As String
    Dim szClassRoundUnder As String
    Dim szClassRoundEven As String
    Dim szClassRow As String

    ' bEvenRow picks the ER family, otherwise the OR family, for the row and its coloured score
    ' cells.
    If bEvenRow Then
        szClassRow = mc_szClassEven
        szClassRoundUnder = mc_szClassEvenUnder
        szClassRoundOver = mc_szClassEvenOver
        szClassRoundEven = mc_szClassEvenEven
    Else
        szClassRow = mc_szClassOdd
        szClassRoundUnder = mc_szClassOddUnder
        szClassRoundOver = mc_szClassOddOver
        szClassRoundEven = mc_szClassOddEven
    End If

    With objWriter

        'Begin to build the listing
        Call .Write("<tr {0}>", szClassRow)

        'Only include position column for no cut line.  A "*" will be produced
        'anyway if all or some players don't have a score...
        If bOnTheCourse Then
            ' The Overall column appears only on on-course pages. Member rows and rows after the
            ' cut get a blank there; other rows show PositionHouseDisplay when PositionHouse is
            ' positive.
            If bPlayersAndTeams OrElse bCutSet Then
                Call .Write(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
            ElseIf objResult.PositionHouse > 0 Then
                Call .Write(mc_szScorecardHoleItemNoWidth, objResult.PositionHouseDisplay)
            Else
                Call .Write(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
            End If
        End If

        If bPlayersAndTeams OrElse bCutSet Then
            Call .Write(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
        Else
            Call .Write(mc_szScorecardHoleItemNoWidth, objResult.PositionDisplay)
        End If
        Call .Write("<td align=left>")
        If bPlayersAndTeams Then .Write("<dd>")
        ' The link target is the card file name that HTMLProduceStrokePlayHBH writes, e.g.
        ' strokeCard_42.html.
        If bLinkScoreCard Then Call .Write("<a href=""{0}"">", String.Format(mc_szScorecardString, szScoreCardName, objResult.ID))
        Call .Write(objResult.Name)
        If bLinkScoreCard Then Call .Write("</a>")
        If bPlayersAndTeams Then .Write("</dd>")
        Call .Write("</td>")

        If bDisplayColumnExists Then
            Dim szDisplay As String
            szDisplay = objResult.Detail
            If szDisplay Is Nothing OrElse szDisplay.Length = 0 Then szDisplay = mc_szSpaceHolder
            Call .Write("<td align=left>{0}</td>", szDisplay)
        End If

        If objResult.Status = TPPStatus.Active OrElse objResult.Status = TPPStatus.Verified Then
            Dim nHole As Integer
            Dim nTee As Integer
            Dim bDefault As Boolean = False
            Dim nScoreToPar As Integer
            Dim szScoreToPar As String
            Dim bStarted As Boolean
            Dim nHoleEnd As Integer
            Dim szCourseName As String
            Dim szTeeDisplay As String

            'Produce the "so far" scoring information
            If Not objResult.RoundStarted Then

                ' When today's round has not started, the code walks back from today's round entry
                ' through earlier entries while they show no holes played. It ends with
                ' objLowResultRound on the latest earlier round that has holes (or Nothing once
                ' the indexer runs past the start) and objHighResultRound on the round just after
                ' it.
                objHighResultRound = objResult.RoundScores.Find(objResult.Round)
                objLowResultRound = Nothing

                nHoleEnd = objResult.RoundScores.IndexOf(objHighResultRound)
                objLowResultRound = objResult.RoundScores(nHoleEnd)

                Do
                    objHighResultRound = objLowResultRound
                    nHoleEnd -= 1
                    objLowResultRound = objResult.RoundScores(nHoleEnd)
                Loop While Not objLowResultRound Is Nothing AndAlso objLowResultRound.Hole <= 0

                'Show the tee information unless an earlier round is only partly played
                bDefault = Not (Not objLowResultRound Is Nothing AndAlso objLowResultRound.Hole < objLowResultRound.RoundObject.RoundLength AndAlso Not objLowResultRound.Hole = 0)

                ' Worked case: an earlier round left at hole 12 of 18 gives bDefault False, so the
                ' row shows hole 12 and that round's score. An earlier round at hole 0 or fully
                ' played keeps bDefault True, and the upcoming round's tee details are shown
                ' instead.
                If bDefault Then
                    nTee = objHighResultRound.Tee
                    szCourseName = objHighResultRound.CourseShortName
                    nHole = objHighResultRound.Hole
                    szScoreToPar = objHighResultRound.ScoreToParDisplay
                    bStarted = objHighResultRound.RoundStarted
                    nScoreToPar = objHighResultRound.ScoreToPar

                    'See what you send as the tee time.  If you want the team tee time, then send it on individuals and then the message changes from "tee" to "tee time"
                    szTeeDisplay = mc_szSpaceHolder
                    ' Tee time cell: the team's own tee time when team tee times are on; otherwise
                    ' the round's tee time. That cell stays blank when the round's time equals the
                    ' default Date value, which is what the midnight literal matches.
                    If bTeams AndAlso objOptions.ShowTeamTeeTime Then
                        szTeeDisplay = objResult.TeeTime.ToShortTimeString().ToLower()
                    ElseIf Not objHighResultRound.TeeTime = #12:00:00 AM# Then
                        szTeeDisplay = objHighResultRound.TeeTime.ToShortTimeString().ToLower()
                    End If
                    .Write(mc_szScorecardHoleItemNoWidth, szTeeDisplay)
                    ' In this branch the tee time and tee cells stand in for the Today and Hole
                    ' columns, so the Today and Hole block below is skipped.
                    .Write("<td>")
                    If bTeams AndAlso objOptions.ShowTeamTeeTime Then
                        szTeeDisplay = objResult.TeeDisplay
                        If StringEmpty(szTeeDisplay) Then
                            Call .Write(mc_szSpaceHolder)
                        Else
                            Call .Write("Tee: {0}", szTeeDisplay)
                        End If
                    Else
                        szTeeDisplay = objHighResultRound.TeeDisplay
                        If StringEmpty(szTeeDisplay) Then
                            Call .Write(mc_szSpaceHolder)
                        Else
                            Call .Write("Tee: {0}", szTeeDisplay)
                        End If
                    End If
                    If bMultipleCourses AndAlso Not szCourseName Is Nothing AndAlso szCourseName.Length > 0 Then
                        .Write("<font size=1>{0}</font></td>", szCourseName)
                    End If
                    .Write("</td>")

                Else
                    ' Partly played earlier round: the tee and course come from the team when team
                    ' tee times are on, otherwise from that round. The hole and score always come
                    ' from that round.
                    If bTeams AndAlso objOptions.ShowTeamTeeTime Then
                        szCourseName = objResult.CourseShortName
                        nTee = objResult.Tee

                    Else
                        nTee = objLowResultRound.Tee
                        szCourseName = objLowResultRound.CourseShortName
                    End If
                    nHole = objLowResultRound.Hole
                    szScoreToPar = objLowResultRound.ScoreToParDisplay
                    bStarted = objLowResultRound.RoundStarted
                    nScoreToPar = objLowResultRound.ScoreToPar
                End If

            Else
                ' Started today: today's to-par, hole, tee and course are taken from the result
                ' itself.
                nTee = objResult.Tee
                szCourseName = objResult.CourseShortName
                nHole = objResult.Hole
                szScoreToPar = objResult.TodayToParDisplay
                bStarted = objResult.RoundStarted
                nScoreToPar = objResult.TodayToPar
            End If

            If Not bDefault Then

                ' The Today cell is coloured by the sign of today's to-par, with zero using the
                ' Even class, and shows a blank when play has not started.
                Select Case nScoreToPar
                    Case Is > 0
                        szClass = szClassRoundOver
                    Case 0
                        szClass = szClassRoundEven
                    Case Is < 0
                        szClass = szClassRoundUnder
                End Select
                ' If the player has not started then print nothing
                If Not bStarted Then szScoreToPar = mc_szSpaceHolder
                Call .Write("<td {0}>{1}</td>", szClass, szScoreToPar)
                .Write("<td>")
                ' Hole column: F once the hole count equals the maximum round's length; otherwise
                ' the number, plus an asterisk for a tenth-tee start; an empty cell at 0. Fourteen
                ' holes from tee 10 show as 14*.
                If nHole = nHoleCount Then
                    Call .Write(mc_szFinished)
                ElseIf nHole > 0 Then
                    Call .Write(nHole)
                    If nTee = 10 Then Call .Write("*")
                    If bMultipleCourses AndAlso Not szCourseName Is Nothing AndAlso szCourseName.Length > 0 Then .Write("<font size=1>{0}</font>", szCourseName)
                End If
                Call .Write("</td>")
            End If


            ' The total to-par cell is coloured by sign. Member rows under a team get a blank, and
            ' a missing display also shows blank.
            Call .Write("<td")
            If Not bPlayersAndTeams Then
                Select Case objResult.TotalToPar
                    Case Is > 0
                        szClass = szClassRoundOver
                    Case 0
                        szClass = szClassRoundEven
                    Case Is < 0
                        szClass = szClassRoundUnder
                End Select
                Call .Write(" ")
                Call .Write(szClass)
                Call .Write(">")
                szScoreToPar = objResult.TotalToParDisplay
                If szScoreToPar Is Nothing Then szScoreToPar = mc_szSpaceHolder
                Call .Write(szScoreToPar)
            Else
                Call .Write(">")
                Call .Write(mc_szSpaceHolder)
            End If
            Call .Write("</td>")

        Else
            'Produce the status listing
            Call .Write("<td>{0}</td><td>{1}</td><td>{1}</td>", objResult.TotalDisplay, mc_szSpaceHolder)
        End If

        'Loop through all the rounds and output the scores
        Dim nScoreCardCount As Integer
        Dim nInc As Integer
        Dim nScore As Integer
        Dim bFinished As Boolean

        ' Round columns: entries 0 to 5 of RoundScores fill the six cells, later entries are not
        ' shown, and missing ones become blanks. A round shows its score only once its hole count
        ' reaches its length, and a score of 9999 or more shows blank.
        nScoreCardCount = objResult.RoundScores.Count

        'Loop through 1st through 6th Score Through
        For nInc = 0 To 5
            'Make sure that some round was played here.  Rounds beyond the ones stored get blank cells
            If nInc >= nScoreCardCount Then
                'Insert a blank field
                Call .Write(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
            Else
                'Make a round object
                objResultRound = objResult.RoundScores.Item(nInc)

                'produce score though column here
                Call .Write("<td>")

                'Keep track of how many holes have been played for this round
                If Not objResultRound Is Nothing Then

                    bFinished = (objResultRound.Hole >= objResultRound.RoundObject.RoundLength)

                    If bFinished Then
                        nScore = objResultRound.Score
                        If nScore >= 9999 Then
                            Call .Write(mc_szSpaceHolder)
                        Else
                            Call .Write(objResultRound.ScoreDisplay)
                            If bMultipleCourses AndAlso Not objResultRound.CourseShortName Is Nothing AndAlso objResultRound.CourseShortName.Length > 0 Then .Write("<font size=1>{0}</font>", objResultRound.CourseShortName)
                        End If
                    Else
                        Call .Write(mc_szSpaceHolder)
                    End If
                Else
                    Call .Write(mc_szSpaceHolder)
                End If

                Call .Write("</td>")
            End If

        Next

        'Produce the "Total" column
        Call .Write("<td")
        ' Last column: total strokes, coloured by to-par, shown only once the result's hole count
        ' equals the maximum round's length and the row is not a member row; until then it is
        ' blank. Non-scoring statuses print the status name here instead.
        If objResult.Status = TPPStatus.Active OrElse objResult.Status = TPPStatus.Verified Then
            If objResult.TotalDisplay Is Nothing OrElse objResult.TotalDisplay.Length = 0 Then
                Call .Write(">")
                Call .Write(mc_szSpaceHolder)
            ElseIf objResult.Hole = objMaxRound.RoundLength And Not bPlayersAndTeams Then
                Call .Write(" ")
                Select Case objResult.TotalToPar
                    Case Is > 0
                        Call .Write(szClassRoundOver)
                    Case 0
                        Call .Write(szClassRoundEven)
                    Case Is < 0
                        Call .Write(szClassRoundUnder)
                End Select
                Call .Write(">")
                Call .Write(objResult.TotalDisplay)
            Else
                Call .Write(">")
                Call .Write(mc_szSpaceHolder)
            End If
        Else
            Call .Write(">")
            Call .Write(objResult.Status.ToString)
        End If
        Call .Write("</td>")
        Call .WriteLine("</tr>")

    End With

End Sub

''' <summary>
''' Opens the listing table and writes its two header rows. In the first row every cell spans both
''' rows except the Rounds group, which spans six columns. The second row numbers the rounds up to
''' the maximum round, at most six, then pads. The table is left open for the rows and is closed by
''' HTMLStrokeListing.
''' </summary>
Private Sub HTMLStrokeListingBuildTable(ByRef objWriter As StreamWriter, _
                                        ByVal objMaxRound As CTournamentRound, _
                                        ByVal objRounds As CTournamentRounds, _
                                        ByVal objOptions As TPPRealTimeReportOptions, _
                                        ByVal bOnTheCourse As Boolean, _
                                        ByVal bTeams As Boolean)
    With objWriter
        .WriteLine("<table width=100% align=center cellspacing=2 cellpadding=2 border=0 class=TL>")

        .WriteLine("<tr valign=bottom {0}>", mc_szClassHeader)

        'Two set of header fields.  The first has a pretty good width so the name
        ' will not wrap and another field with a small width so the total column 
        'can be right next to the name to make reading easier
        If bOnTheCourse Then .Write("<th rowspan=2><u>Overall</u>")

        .Write("<th rowspan=2><u>Position</u>")


        If bTeams Then
            .Write("<th rowspan=2><u>Team</u>")
        Else
            Call .WriteLine("<th rowspan=2><u>Player</u>")
        End If
        Call HTMLAddDisplayColumn(objWriter, objOptions, bTeams, 2)

        'Produce the next set of columns
        .Write("<th rowspan=2><u>Today</u>")
        .Write("<th rowspan=2><u>Hole</u>")
        .Write("<th rowspan=2><u>Total</u>")
        .Write("<th colspan={0}>Rounds", mc_nStrokeRoundList)
        .Write("<th rowspan=2><u>Total</u>")
        .WriteLine("</tr>")

        'Produce the next layer of header information
        .WriteLine("<tr {0}>", mc_szClassHeader)
        'Cycle through to get all the round program headers
        Dim nColUsed As Integer
        ' With a maximum round of 3, rounds 1, 2 and 3 get numbered headers and the loop below
        ' adds three blank ones, six in all.
        For Each objRound As CTournamentRound In objRounds
            If objRound.Round <= objMaxRound.Round AndAlso nColUsed < mc_nStrokeRoundList Then
                .Write("<th><u>{0}</u>", objRound.Round)
                nColUsed += 1
            End If
        Next

        'Produce blank columns if the rest of the columns are blank
        For i As Integer = (nColUsed + 1) To mc_nStrokeRoundList
            .Write("<th>{0}", mc_szSpaceHolder)
        Next

        .WriteLine("</tr>")
    End With
End Sub

#End Region 'Stroke Play Listing Build Routine------------------------------------------------------------------

#Region "Match Play Listing Build Routine-----------------------------------------------------------------------"

''' <summary>
''' Builds the match tree page through the report engine. It runs only when the tree setup is
''' included, a tree report ID is set and a match group is chosen. The report is exported to HTML at
''' the target path, read back and trimmed to its body content. The file is then rewritten with this
''' class's own header and footer around that content.
''' </summary>
Public Sub BuildMatchPlayTree()
    Dim objMatchPlayTreeSetup As TPPRealTimeReportInfo = m_objParams.ReportSetup(TPPRealTimeReportList.ReverseTree, False)
    Dim objMatchPlayReportSetup As TPPRealTimeReportInfo = m_objParams.ReportSetup(TPPRealTimeReportList.TPPRealTime, False)

    'Only run the tree if it is requested
    If objMatchPlayTreeSetup.Include = TPPRealTimeHTMLInclude.No Then Exit Sub

    Dim objOptions As TPPRealTimeReportOptions = m_objParams.ReportOptions(False)
    Dim nMatchID As Integer = m_objParams.MatchGroupID
    Dim nTeamGroupID As Integer = m_objParams.TeamGroupID
    Dim szMatchPath As String = m_objParams.ReportPath(False)
    Dim objIncludeInfo As TPPRealTimeIncludeInfo = m_objParams.ReportInclude(False)
    Dim bPlaySuspended As Boolean = m_objParams.PlaySuspended
    Dim szPlaySuspended As String = m_objParams.PlaySuspendedMessage

    If objOptions.MatchTreeReportID > 0 AndAlso nMatchID > 0 Then

        'Get the report
        Dim objReport As CReport
        ' Which report is fetched depends on team mode and the configured report ID. A Nothing
        ' result means no page is written.
        objReport = GetMatchTreeReport(m_objTPP.Host.ReportEngine, nTeamGroupID > 0, objOptions.MatchTreeReportID)

        If Not objReport Is Nothing Then

            Dim objParams As New NameValueCollection

            'Setup the match group ID for either stroke or match play
            objParams.Add("MatchGroupID", nMatchID.ToString())
            ' The report receives the match group and tournament IDs as named string parameters.
            objParams.Add("TournamentID", m_objParams.TournamentID.ToString())

            'Run the Report
            Dim objActiveReport As DataDynamics.ActiveReports.ActiveReport
            objActiveReport = objReport.RunReport(Nothing, objParams, Nothing, True, Nothing, 0, 0)

            'HTML Export Report
            Dim objHTMLExport As New DataDynamics.ActiveReports.Export.Html.HtmlExport
            Dim szFileName As String
            szFileName = Path.Combine(szMatchPath, objMatchPlayTreeSetup.Filename)

            ' A single-page dynamic HTML export without frames. Its own HTML header is produced
            ' but later discarded, keeping only the body text.
            With objHTMLExport
                .IncludePageMargins = False
                .MultiPage = False
                .OutputType = DataDynamics.ActiveReports.Export.Html.HtmlOutputType.DynamicHtml
                .Title = m_objTPP.Tournament.Name
                .IncludeHtmlHeader = True
                .CreateFramesetPage = False
                .Export(objActiveReport.Document, szFileName)
            End With

            'Read the filename into memory so it can be pared.  Only actually want the html within
            'the body tags themselves so the report header information must be dumped and the 
            'body tags themselves are removed as well
            Dim objFile As FileStream
            Dim yHeaderFooter() As Byte

            ' The exported file is read back whole into a byte buffer sized to its length.
            objFile = File.Open(szFileName, FileMode.Open)
            ReDim yHeaderFooter(Convert.ToInt32(objFile.Length) - 1)
            Call objFile.Read(yHeaderFooter, 0, Convert.ToInt32(objFile.Length))

            Dim szMatchPlay As String
            Dim nPosition As Integer

            ' The text is decoded as ASCII, so non-ASCII characters in names become question marks
            ' in the rewritten page.
            szMatchPlay = Encoding.ASCII.GetString(yHeaderFooter)

            ' The search text must match the exporter's body tag exactly. If it is not found, the
            ' exported header is kept along with the body.
            nPosition = szMatchPlay.IndexOf("<body leftmargin=""0"" topmargin=""0"" marginheight=""0"" marginwidth=""0"">")

            'Remove the header information
            If nPosition >= 0 Then szMatchPlay = szMatchPlay.Substring(nPosition)

            'Remove the body tag at the end
            nPosition = szMatchPlay.IndexOf("</body>")
            szMatchPlay = szMatchPlay.Substring(0, nPosition - 1)

            objFile.Close()
            objFile = Nothing

            'Reopen the file and completely rewrite the header and add the include to the end of stream
            'rather than at the beginning of the stream
            Dim objWriter As New StreamWriter(szFileName, False)

            'Produce HTML Header
            BuildHTMLHeader(objWriter, objMatchPlayReportSetup, m_objTPP.Tournament.Name, objIncludeInfo, objOptions, szMatchPath, bPlaySuspended, szPlaySuspended, True)

            'Write the report to the file
            objWriter.WriteLine(szMatchPlay)
            ' The captured text starts with its own body tag. The closing body tag is written here
            ' and the footer follows it.
            objWriter.WriteLine("</body>")

            'Produce HTML Footer
            BuildHTMLFooter(objWriter, objIncludeInfo, szMatchPath, False)

            objWriter.Write("</body></html>")
            objWriter.Close()
            ' Clears the host progress bar.
            SetProgressBar(Nothing, 0)

        End If
    End If

End Sub

''' <summary>
''' Builds the per-round match listings and cards and the match XML dataset for the chosen match
''' group. Nothing runs unless the Match page or the match data page is included and the group
''' exists. Progress goes from 0 to 20 in fixed steps; then 80 percent is split across the selected
''' match rounds, and each round's start and end are handed to HTMLBuildMatchListing.
''' </summary>
Public Sub BuildMatchPlayListing()

    SetProgressBar(mc_szProgressMatch, 0)

    Dim nMatchID As Integer
    Dim objMatchGroup As CMatchGroup
    Dim objMatchPlayersReportsSetup As TPPRealTimeReportInfo
    Dim objMatchPlayReportSetup As TPPRealTimeReportInfo
    Dim objMatchGroups As CMatchGroups
    Dim objHTMLExportInfo As TPPRealTimeReportInfo


    nMatchID = m_objParams.MatchGroupID

    'Get Reports Setups
    objMatchPlayersReportsSetup = m_objParams.ReportSetup(TPPRealTimeReportList.Match, False)
    objMatchPlayReportSetup = m_objParams.ReportSetup(TPPRealTimeReportList.TPPRealTime, False)
    objHTMLExportInfo = m_objParams.ReportSetup(TPPRealTimeReportList.TPPClubhouseMatchData, False)

    objMatchGroups = m_objTPP.Tournament.MatchGroups
    objMatchGroup = objMatchGroups.Find(nMatchID)

    SetProgressBar(mc_szProgressMatch, 5)

    If objHTMLExportInfo.Include <> TPPRealTimeHTMLInclude.No OrElse objMatchPlayersReportsSetup.Include <> TPPRealTimeHTMLInclude.No Then
        If Not objMatchGroup Is Nothing Then
            Dim dsTPP As DataSet = Nothing
            Dim dtMatch As DataTable = Nothing
            Dim dtMatchRound As DataTable = Nothing
            Dim dtMatchCard As DataTable = Nothing
            Dim objRow As DataRow
            Dim nMatchesTotal As Integer
            Dim nMatchTotalCount As Integer
            Dim nProgressStart As Integer
            Dim nProgressRoundStart As Integer

            'Get information for package UI setup
            Dim objOptions As TPPRealTimeReportOptions = m_objParams.ReportOptions(False)
            Dim nTeamGroupID As Integer = m_objParams.TeamGroupID
            Dim szMatchPath As String = m_objParams.ReportPath(False)
            Dim objIncludeInfo As TPPRealTimeIncludeInfo = m_objParams.ReportInclude(False)
            Dim bPlaySuspended As Boolean = m_objParams.PlaySuspended
            Dim szPlaySuspended As String = m_objParams.PlaySuspendedMessage
            Dim arrSelectedRounds() As Integer = m_objParams.SelectedRounds

            SetProgressBar(mc_szProgressMatch, 10)

            Dim objRounds As CTournamentRounds = m_objTPP.Tournament.Rounds

            'Get the rounds to be reported on
            Dim objMatchGroupRound As CMatchGroupRound
            Dim objPairing As CPairing
            Dim objMatchGroupPairings As CMatchGroupRounds = objMatchGroup.Rounds
            Dim objPairings As CPairings = m_objTPP.Tournament.Pairings
            Dim objRound As CTournamentRound
            Dim nPairingID As Integer

            SetProgressBar(mc_szProgressMatch, 15)

            ' Passed on as bTeams, so a match group whose flight group is not a players group is
            ' listed by team.
            Dim bSuppressTemp As Boolean = Not objMatchGroup.Flight.FlightGroup.Players

            Dim objPlayers As CTournamentPlayers = m_objTPP.Tournament.Players
            Dim objTournamentPlayerRounds As CTournamentPlayerRounds

            Dim szFileName As String

            SetProgressBar(mc_szProgressMatch, mc_nProgressStrokeCard)

            'Count up the match play rounds so matches can be distributed properly in the progress bar
            Dim arrRoundList As ArrayList = GetRoundList(arrSelectedRounds, objRounds)
            For Each objRound In arrRoundList
                If objRound.RoundType = BusinessLayer.TPPRoundTypes.Match Then nMatchesTotal += 1
            Next

            'Export XML if necessary
            If objHTMLExportInfo.Include <> TPPRealTimeHTMLInclude.No Then
                'Create Dataset
                dsTPP = New DataSet("TPPClubhouse")

                'General Information appears on top of every report 
                dsTPP.Tables.Add(BuildGeneralDataTable(bPlaySuspended, szPlaySuspended, False, Not objOptions.PlayerDetail = TPPRealTimeHTMLPlayerDetail.None, Not objOptions.TeamPlayerDetail = TPPRealTimeHTMLPlayerDetail.None, Nothing, objRounds, objMatchGroup))

                'MatchRound Table
                dtMatchRound = MatchRoundDataTable()
                dsTPP.Tables.Add(dtMatchRound)

                'Match Table
                dtMatch = MatchDataTable()
                ' Match and MatchCard rows are added only inside HTMLBuildMatchListing. With the
                ' Match page off, the XML therefore carries the General and MatchRounds rows but
                ' empty Match and MatchCard tables.
                dsTPP.Tables.Add(dtMatch)

                'MatchCard
                dtMatchCard = MatchCardDataTable()
                dsTPP.Tables.Add(dtMatchCard)

                'Create the relationships
                dsTPP.Relations.Add("Match_MatchRound", dtMatchRound.Columns("MatchGroupRoundID"), dtMatch.Columns("MatchGroupRoundID"))
                ' Relations.Add also creates a unique key on each parent column and a foreign key
                ' on each child column. A round row must therefore exist before its matches, and a
                ' match row before its card rows; HTMLBuildMatchListing keeps that order.
                dsTPP.Relations.Add("Match_MatchCard", dtMatch.Columns("MatchID"), dtMatchCard.Columns("MatchID"))

            End If

            nProgressStart = mc_nProgressStrokeCard

            ' Only match-play rounds among the selected rounds get a listing; the others are
            ' passed over without moving the progress bar.
            For Each objRound In arrRoundList
                If objRound.RoundType = BusinessLayer.TPPRoundTypes.Match Then

                    'Start and end progress at this point...
                    nMatchTotalCount += 1
                    nProgressRoundStart = nProgressStart
                    ' Worked example: with two match rounds, the first runs from 20 to 60 and the
                    ' second from 60 to 100, since 20 + 80*1/2 = 60 and 20 + 80*2/2 = 100.
                    nProgressStart = mc_nProgressStrokeCard + CInt((80 * nMatchTotalCount) / nMatchesTotal)

                    'Find the first match group round object associated with this round (to find pairing)
                    objMatchGroupRound = objMatchGroupPairings.Find(objRound.TournamentRoundID, TPPMatchGroupRoundFind.TournamentRoundID)
                    'Get the matches
                    Dim objMatches As CMatches = objMatchGroupRound.Matches()
                    'Get the pairing object associated with matches
                    nPairingID = objMatchGroupRound.PairingID
                    ' The pairing tied to this match group round supplies the tee times, through
                    ' the pairing group finder in HTMLBuildMatchListing.
                    objPairing = objPairings.Find(nPairingID)

                    objTournamentPlayerRounds = objRound.PlayerRounds

                    If objHTMLExportInfo.Include <> TPPRealTimeHTMLInclude.No Then
                        'Round Information
                        objRow = dtMatchRound.NewRow
                        objRow("Round") = objMatchGroupRound.Round
                        objRow("RoundID") = objMatchGroupRound.TournamentRoundID
                        objRow("MatchGroupRoundID") = objMatchGroupRound.MatchGroupRoundID
                        objRow("Description") = objMatchGroupRound.Description
                        objRow("RoundDate") = objMatchGroupRound.TournamentRound.DatePlayedBegin
                        dtMatchRound.Rows.Add(objRow)
                    End If

                    'Produce the actual match play table
                    If objMatchPlayersReportsSetup.Include <> TPPRealTimeHTMLInclude.No Then
                        szFileName = objMatchPlayersReportsSetup.Filename
                        ' The round number goes into the listing name, so match.html for round 2
                        ' becomes match2.html.
                        szFileName = String.Format("{0}{1}{2}", Path.GetFileNameWithoutExtension(szFileName), objMatchGroupRound.Round, Path.GetExtension(szFileName))
                        HTMLBuildMatchListing(objMatches, objPlayers, objTournamentPlayerRounds, bSuppressTemp, objPairing, szMatchPath, szFileName, objMatchPlayersReportsSetup, objMatchPlayReportSetup, objOptions, objIncludeInfo, bPlaySuspended, szPlaySuspended, dtMatch, dtMatchCard, nProgressRoundStart, nProgressStart)
                    End If

                    'Set the progress bar
                    SetProgressBar(mc_szProgressMatch, nProgressStart)
                End If
            Next

            ' Written once after all rounds, so the file holds every selected match round.
            If objHTMLExportInfo.Include <> TPPRealTimeHTMLInclude.No Then dsTPP.WriteXml(Path.Combine(szMatchPath, objHTMLExportInfo.Filename), XmlWriteMode.WriteSchema)

        End If
    End If
    SetProgressBar(Nothing, 0)

End Sub

''' <summary>
''' Opens the listing table and writes its header row: Match, A's name, a narrow arrow cell, the
''' result, a narrow arrow cell, B's name, and Hole spanning the last two cells. The table is left
''' open for the data rows; HTMLBuildMatchListing closes it.
''' </summary>
Private Sub HTMLMatchListingHeaderTable(ByVal objWriter As StreamWriter)
    With objWriter
        .WriteLine("<table width=100% cellspacing=2 cellpadding=2 border=0 class=TL>")
        .Write("<tr {0}>", mc_szClassHeader)
        .Write("<th><u>Match</u>")
        .Write("<th>")
        .Write(mc_szSpaceHolder)
        .Write("<th width=15>")
        .Write(mc_szSpaceHolder)
        .Write("<th>")
        .Write(mc_szSpaceHolder)
        .Write("<th width=15>")
        .Write(mc_szSpaceHolder)
        .Write("<th>")
        .Write(mc_szSpaceHolder)
        .Write("<th colspan=2><u>Hole</u>")
    End With
End Sub

''' <summary>
''' Writes one listing row for a match and, when a Match table is supplied, fills a row for it.
''' Displayed numbers are relative to the round's smallest match number, so matches 17 to 24 show as
''' 1 to 8, while the MatchNumber column keeps the raw value.
''' </summary>
Private Sub HTMLMatchListingTable(ByVal objWriter As StreamWriter, ByVal objPlayers As CTournamentPlayers, ByVal bTeams As Boolean, ByVal szOutputPath As String, ByVal szMatchCard As String, ByVal objMatch As CMatch, ByVal objHoles As CMatchHoles, ByVal objPG As CPairingGroup, ByVal objReportOptions As TPPRealTimeReportOptions, ByVal nCount As Integer, ByVal dtMatch As DataTable, ByVal nMatchNumberMin As Integer)
    Dim objRow As DataRow

    If Not dtMatch Is Nothing Then objRow = dtMatch.NewRow()

    Dim nWinner As TPPMatchWinner
    Dim szClass As String
    Dim szResult As String
    Dim szPlayerA As String
    Dim szPlayerB As String
    Dim szAlign As String
    Dim szMatch As String

    ' nCount starts at 1 for the first real match, so the first row gets the OR family.
    If nCount Mod 2 = 0 Then
        szClass = mc_szClassEven
    Else
        szClass = mc_szClassOdd
    End If

    With objWriter
        .Write("<tr {0}>", szClass)
        .Write("<td align=center>")

        ' Only a match with both sides filled gets a link to its card.
        If objMatch.AMemberID > 0 AndAlso objMatch.BMemberID > 0 Then
            .Write("<a href=""{0}"">{1}</a>", szMatchCard, objMatch.MatchNumber - nMatchNumberMin + 1)
        Else
            .Write(objMatch.MatchNumber)
        End If

        If Not objRow Is Nothing Then
            objRow("MatchID") = objMatch.MatchID
            objRow("MatchGroupRoundID") = objMatch.MatchGroupRound.MatchGroupRoundID
            objRow("MatchNumber") = objMatch.MatchNumber
            objRow("MatchNumberRelative") = objMatch.MatchNumber - nMatchNumberMin + 1
        End If

        .Write("</td>")

        Call GetMatchPlayResult(objMatch, szResult, nWinner, objHoles)

        If Not objRow Is Nothing Then
            objRow("Result") = szResult
            objRow("Winner") = nWinner.ToString
            objRow("Finished") = (objMatch.Winner <> TPPMatchWinner.None)
        End If

        If objMatch.AMemberID > 0 Then
            szMatch = MatchPlayGetName(objMatch, True, bTeams, objReportOptions, False, objPlayers)
        Else
            szMatch = Nothing
        End If

        If Not objRow Is Nothing Then
            objRow("AMemberID") = objMatch.AMemberID
            If objMatch.AMemberID > 0 Then
                ' A qualifying score of 9999 leaves the column empty.
                If Not objMatch.AQualifyingScore = 9999 Then objRow("AQualifyingScore") = objMatch.AQualifyingScore

                ' AName and BName hold the names without detail; the player or team detail goes to
                ' ADetail and BDetail separately.
                objRow("AName") = MatchPlayGetName(objMatch, True, bTeams, objReportOptions, True, objPlayers)

                'Build player detail
                Dim tpd As CTournamentPlayer
                Dim szDetail As String

                If bTeams Then
                    szDetail = GetTPPRealTimeHTMLTeamDisplay(objMatch.ATeam, objReportOptions.TeamDisplay)
                Else
                    tpd = objPlayers.Find(objMatch.AMemberID, TPPTournamentPlayerFind.ID)
                    szDetail = GetTPPRealTimeHtmlPlayerDetail(tpd, objReportOptions.PlayerDetail, Nothing, Nothing)
                End If
                objRow("ADetail") = szDetail
            End If

            objRow("BMemberID") = objMatch.BMemberID
            If objMatch.BMemberID > 0 Then
                If Not objMatch.BQualifyingScore = 9999 Then objRow("BQualifyingScore") = objMatch.BQualifyingScore
                objRow("BName") = MatchPlayGetName(objMatch, False, bTeams, objReportOptions, True, objPlayers)

                'Build player detail
                Dim tpd As CTournamentPlayer
                Dim szDetail As String

                If bTeams Then
                    szDetail = GetTPPRealTimeHTMLTeamDisplay(objMatch.BTeam, objReportOptions.TeamDisplay)
                Else
                    tpd = objPlayers.Find(objMatch.BMemberID, TPPTournamentPlayerFind.ID)
                    szDetail = GetTPPRealTimeHtmlPlayerDetail(tpd, objReportOptions.PlayerDetail, Nothing, Nothing)
                End If
                objRow("BDetail") = szDetail
            End If

        End If


        Call .Write(mc_szScorecardHoleItemNoWidth, szMatch)

        ' The arrow sits beside the leader: a less-than sign next to A, or a greater-than sign
        ' next to B. A's cell is right-aligned so its arrow meets the result.
        Select Case nWinner
            Case TPPMatchWinner.A
                szAlign = " align=right"
                szPlayerA = "<"
                szPlayerB = mc_szSpaceHolder
            Case TPPMatchWinner.B
                szAlign = Nothing
                szPlayerA = mc_szSpaceHolder
                szPlayerB = ">"
            Case TPPMatchWinner.None
                szAlign = Nothing
                szPlayerA = mc_szSpaceHolder
                szPlayerB = mc_szSpaceHolder
        End Select

        .Write("<td{0}>{1}</td><td align=center>{2}</td><td>{3}</td>", szAlign, szPlayerA, szResult, szPlayerB)

        If objMatch.BMemberID > 0 Then
            szMatch = MatchPlayGetName(objMatch, False, bTeams, objReportOptions, False, objPlayers)
        Else
            szMatch = Nothing
        End If

        Call .Write(mc_szScorecardHoleItemNoWidth, szMatch)

        If Not objRow Is Nothing Then
            objRow("HolesPlayed") = objMatch.HolesPlayed
            If Not objPG Is Nothing Then
                objRow("TeeTime") = objPG.Time
                objRow("TeeDisplay") = objPG.TeeDisplay
                objRow("Tee") = objPG.Tee
            End If
        End If

        ' Last two cells: F when the match is decided, the holes played while it is in progress,
        ' and before play the pairing group's tee time and tee, or two blanks when no pairing
        ' group was found.
        If objMatch.Winner <> TPPMatchWinner.None Then
            Call .Write("<td align=center colspan=2>{0}</td>", mc_szFinished)
        ElseIf objMatch.HolesPlayed > 0 Then
            Call .Write("<td align=center colspan=2>{0}</td>", objMatch.HolesPlayed.ToString)
        Else
            If objPG Is Nothing Then
                Call .Write("<td>{0}</td><td>{0}</td>", mc_szSpaceHolder)
            Else
                Call .Write("<td align=center>{0}</td><td align=center>{1}</td>", objPG.Time.ToShortTimeString().ToLower, objPG.TeeDisplay)
            End If
        End If
        Call .WriteLine("</tr>")
    End With
    ' The Match row is added only after every column is set. It must be in the table before this
    ' match's card rows, which the relation requires.
    If Not objRow Is Nothing Then dtMatch.Rows.Add(objRow)


End Sub

''' <summary>
''' Writes one round's listing page and, for every match with both sides filled, its match card.
''' Byes and placeholders get neither a row nor a card but still advance the progress bar. The bar
''' moves from nProgressStart to nProgressEnd in proportion to the matches visited.
''' </summary>
Private Sub HTMLBuildMatchListing(ByVal objMatches As CMatches, _
                                  ByVal objPlayers As CTournamentPlayers, ByVal objPlayerRounds As CTournamentPlayerRounds, _
                                  ByVal bTeams As Boolean, ByVal objPairing As CPairing, _
                                  ByVal szOutputPath As String, ByVal szFile As String, _
                                  ByVal objMatchReport As TPPRealTimeReportInfo, _
                                  ByVal objReportCSS As TPPRealTimeReportInfo, _
                                  ByVal objReportOptions As TPPRealTimeReportOptions, _
                                  ByVal objInclude As TPPRealTimeIncludeInfo, _
                                  ByVal bPlaySuspended As Boolean, _
                                  ByVal szPlaySuspended As String, _
                                  ByVal dtMatch As DataTable, _
                                  ByVal dtMatchCard As DataTable, _
                                  ByVal nProgressStart As Integer, _
                                  ByVal nProgressEnd As Integer)

    Dim objWriter As New StreamWriter(Path.Combine(szOutputPath, szFile), False)
    Dim nCount As Integer
    Dim objExtraHoles As CMatchGroupRoundPlayoffHoles
    Dim objPairingGroupFinder As CPairingGroupFindByMemberID
    Dim nMatchesTotal As Integer
    Dim nMatchesCount As Integer
    Dim bFinal36 As Boolean
    Dim bShowAsterisk As Boolean

    ' Playoff holes and the Final36 flag both come from this round's match group round and are
    ' passed unchanged to every card.
    objExtraHoles = objMatches.MatchGroupRound.PlayoffHoles
    ' The Final36 card layout applies only when the match group is flagged and this round has
    ' exactly one match.
    bFinal36 = objMatches.MatchGroupRound.MatchGroup.Final36 AndAlso objMatches.Count = 1
    objPairingGroupFinder = New CPairingGroupFindByMemberID(objPairing)
    BuildHTMLHeader(objWriter, objReportCSS, m_objTPP.Tournament.Name, objInclude, objReportOptions, szOutputPath, bPlaySuspended, szPlaySuspended)
    bShowAsterisk = False

    With objWriter
        ' Heading with the match group round's description, above the listing table.
        .WriteLine("<p class=RH>{0}</p>", objMatches.MatchGroupRound.Description)
        .WriteLine("<br>")
        HTMLMatchListingHeaderTable(objWriter)
        Dim szScorecard As String
        Dim objPairingGroup As CPairingGroup
        Dim objMatch As CMatch
        Dim objHoles As CMatchHoles
        nMatchesTotal = objMatches.Count
        Dim nMatchMinNumber As Integer = 0

        'Find the minimum match number
        For Each objMatch In objMatches
            ' Finds the smallest match number so listing numbers start at 1. Zero doubles as "not
            ' yet set".
            If nMatchMinNumber = 0 Then
                nMatchMinNumber = objMatch.MatchNumber
            ElseIf nMatchMinNumber > objMatch.MatchNumber Then
                nMatchMinNumber = objMatch.MatchNumber
            End If
        Next

        'Loop through the matches
        For Each objMatch In objMatches
            ' The card file name uses the setup's base name without the round suffix, so
            ' match.html and match 5 give matchCard_5.html. The listing link and the card file
            ' share this string.
            szScorecard = String.Format(mc_szScorecardString, Path.GetFileNameWithoutExtension(objMatchReport.Filename), objMatch.MatchNumber)

            'no m/p card for byes and placeholders or if team does not show up
            If objMatch.AMemberID > 0 AndAlso objMatch.BMemberID > 0 Then

                ' nMatchesCount counts only real matches and drives the row shading. Any match
                ' whose pairing group starts on tee 10 or above turns on the tenth-tee note in the
                ' footer.
                nMatchesCount += 1

                'Need to find the pairing time so they can be in ascending order
                objPairingGroup = objPairingGroupFinder.FindGroup(objMatch.MatchID)

                'Find out if any match started on the 10th tee and if so publish the key
                If Not bShowAsterisk AndAlso Not objPairingGroup Is Nothing AndAlso objPairingGroup.Tee >= 10 Then bShowAsterisk = True

                'Need to make sure holes are sorted properly
                objHoles = objMatch.Holes
                ' Holes are sorted so the last element is the latest hole, which
                ' GetMatchPlayResult reads for the running result.
                objHoles.Sort(New CMatchHolesSort)

                ' The pairing group found above may be Nothing, which both methods below
                ' handle.
                HTMLMatchListingTable(objWriter, objPlayers, bTeams, szOutputPath, szScorecard, objMatch, objHoles, objPairingGroup, objReportOptions, nMatchesCount, dtMatch, nMatchMinNumber)
                'Build the match's associated match play card
                HTMLBuildMatchScorecard(objMatch, objPlayers, objHoles, objPlayerRounds, bTeams, szOutputPath, szScorecard, objReportOptions, objInclude, bPlaySuspended, szPlaySuspended, objReportCSS, dtMatchCard, objPairingGroup, objExtraHoles, bFinal36)
            End If
            nCount += 1
            ' Example: a round running from 20 to 60 with 4 matches stands at 20 + 40*2/4 = 40
            ' after the second match.
            SetProgressBar(mc_szProgressMatch, nProgressStart + CInt(((nProgressEnd - nProgressStart) * nCount) / nMatchesTotal))
        Next


        .WriteLine("</table>")
    End With 'objWriter

    objWriter.WriteLine("</body>")
    BuildHTMLFooter(objWriter, objInclude, szOutputPath, bShowAsterisk)

    objWriter.Close()
    objWriter = Nothing

    SetProgressBar(mc_szProgressMatch, nProgressEnd)

End Sub

''' <summary>
''' Builds the card's summary line. A finished match puts the winner first: "A def. B (result)".
''' Before play it reads "A v. B". In progress, the running result sits beside A when A leads;
''' otherwise it comes after B, which also covers all square, e.g. "A v. B (All Square)".
''' </summary>
Private Function ProduceMatchString(ByVal szPlayerA As String, ByVal szPlayerB As String, ByVal objMatch As CMatch, ByVal objHoles As CMatchHoles) As String
    Dim szText As String
    Dim bOver As Boolean
    Dim szResult As String
    Dim nWinner As TPPMatchWinner

    Call GetMatchPlayResult(objMatch, szResult, nWinner, objHoles)
    bOver = (objMatch.Winner <> TPPMatchWinner.None)

    If bOver Then
        If nWinner = TPPMatchWinner.A Then
            szText = String.Format("{0} def. {1} ({2})", szPlayerA, szPlayerB, szResult)
        Else
            szText = String.Format("{0} def. {1} ({2})", szPlayerB, szPlayerA, szResult)
        End If
    Else
        If objMatch.HolesPlayed = 0 Then
            szText = String.Format("{0} v. {1}", szPlayerA, szPlayerB)
        ElseIf nWinner = TPPMatchWinner.A Then
            szText = String.Format("{0} ({2}) v. {1}", szPlayerA, szPlayerB, szResult)
        Else
            szText = String.Format("{0} v. {1} ({2})", szPlayerA, szPlayerB, szResult)
        End If
    End If
    Return szText
End Function

''' <summary>
''' Returns a display name for side A or B. Properties are read by reflection, with names built from
''' "A" or "B" plus Status, MemberID, Team and TournamentPlayer, so CMatch must keep those property
''' names. Active sides get the team display or the player name, with ", detail" appended unless
''' bHideDetail is set. Bye and TBD give fixed text, and any other status returns Nothing.
''' </summary>
Private Function MatchPlayGetName(ByVal objMatch As CMatch, ByVal bA As Boolean, ByVal bTeams As Boolean, ByVal objReportOptions As TPPRealTimeReportOptions, Optional ByVal bHideDetail As Boolean = False, Optional ByVal objPlayers As CTournamentPlayers = Nothing) As String
    Dim szDetail As String
    Dim nMatchContestantStatus As TPPMatchContestantStatus
    Dim nTournamentPlayerID As Integer
    Dim objTournamentPlayer As CTournamentPlayer
    Dim objMemberIDProperty As System.Reflection.PropertyInfo
    Dim objTournamentPlayerProperty As System.Reflection.PropertyInfo
    Dim objStatusProperty As System.Reflection.PropertyInfo
    Dim objTeam As CTeam
    Dim szName As String
    Dim szAB As String

    If bA Then
        szAB = "A"
    Else
        szAB = "B"
    End If

    objStatusProperty = GetType(CMatch).GetProperty(String.Format("{0}Status", szAB))
    objMemberIDProperty = GetType(CMatch).GetProperty(String.Format("{0}MemberID", szAB))
    If Not objMemberIDProperty Is Nothing Then nTournamentPlayerID = Convert.ToInt32(objMemberIDProperty.GetValue(objMatch, Nothing))

    nMatchContestantStatus = CType(objStatusProperty.GetValue(objMatch, Nothing), TPPMatchContestantStatus)

    Select Case nMatchContestantStatus
        Case TPPMatchContestantStatus.Active
            If bTeams Then
                objTournamentPlayerProperty = objMatch.GetType.GetProperty(String.Format("{0}Team", szAB))
                objTeam = CType(objTournamentPlayerProperty.GetValue(objMatch, Nothing), CTeam)
                szName = GetTPPRealTimeHTMLTeamDisplay(objTeam, objReportOptions.TeamDisplay)
            Else
                ' The player comes from objPlayers by member ID when a collection is given,
                ' otherwise from the match's own TournamentPlayer property.
                If objPlayers Is Nothing Then
                    objTournamentPlayerProperty = objMatch.GetType.GetProperty(String.Format("{0}TournamentPlayer", szAB))
                    objTournamentPlayer = CType(objTournamentPlayerProperty.GetValue(objMatch, Nothing), CTournamentPlayer)
                Else
                    objTournamentPlayer = objPlayers.Find(nTournamentPlayerID, TPPTournamentPlayerFind.ID)
                End If
                szName = GetTPPRealTimeHTMLPlayerName(objTournamentPlayer, objReportOptions.PlayerName)
                If Not bHideDetail Then
                    szDetail = GetTPPRealTimeHtmlPlayerDetail(objTournamentPlayer, objReportOptions.PlayerDetail, Nothing, Nothing)
                    If Not szDetail Is Nothing AndAlso szDetail.Length > 0 Then szName = String.Format("{0}, {1}", szName, szDetail)
                End If
            End If
        Case TPPMatchContestantStatus.Bye
            szName = "Bye"
        Case TPPMatchContestantStatus.TBD
            szName = "To Be Determined"
    End Select

    Return szName

End Function

''' <summary>
''' Sets the result text and winner. A decided match uses its stored Result and Winner. An undecided
''' match with holes played reads ResultAtTime on the last hole of objHoles, so the list must be
''' sorted and non-empty: -2 gives "2 Up" with B leading, +1 gives "1 Up" with A, and 0 gives "All
''' Square" with no leader. With no holes played, the result is Nothing.
''' </summary>
Private Sub GetMatchPlayResult(ByVal objMatch As CMatch, _
                                ByRef szResult As String, _
                                ByRef nWinner As TPPMatchWinner, _
                                ByVal objHoles As CMatchHoles)

    Dim objMatchHole As CMatchHole

    'Determine winner and result and proceed accordingly
    Select Case objMatch.Winner

        Case TPPMatchWinner.A, TPPMatchWinner.B
            szResult = objMatch.Result
            nWinner = objMatch.Winner

        Case TPPMatchWinner.None
            If objMatch.HolesPlayed > 0 Then

                objMatchHole = objHoles(objHoles.Count - 1)

                If objMatchHole.ResultAtTime = 0 Then
                    szResult = mc_szMatchAllSquareFull
                Else
                    szResult = String.Format("{0} {1}", Math.Abs(objMatchHole.ResultAtTime), mc_szUp)
                End If

                Select Case objMatchHole.ResultAtTime
                    Case 0
                        nWinner = TPPMatchWinner.None
                    Case Is < 0
                        nWinner = TPPMatchWinner.B
                    Case Is > 0
                        nWinner = TPPMatchWinner.A
                End Select
            Else
                nWinner = TPPMatchWinner.None
                szResult = Nothing
            End If
    End Select
End Sub

''' <summary>
''' Writes one match card file: the summary line, then one table per block of nB9 holes until every
''' hole record is covered. Each block has the course rows from HTMLBuildScorecardTemplate plus four
''' rows built side by side: A's lead row and score row, then B's score row and lead row. Blocks
''' past regulation map to the playoff hole list. When dtMatchCard is given, one row per hole slot
''' is added.
''' </summary>
Private Sub HTMLBuildMatchScorecard(ByVal objMatch As CMatch, _
                                    ByVal objPlayers As CTournamentPlayers, _
                                    ByVal objHoles As CMatchHoles, _
                                    ByVal objPlayerRounds As CTournamentPlayerRounds, _
                                    ByVal bTeams As Boolean, _
                                    ByVal szOutputPath As String, _
                                    ByVal szCard As String, _
                                    ByVal objReportOptions As TPPRealTimeReportOptions, _
                                    ByVal objInclude As TPPRealTimeIncludeInfo, _
                                    ByVal bPlaySuspended As Boolean, _
                                    ByVal szPlaySuspended As String, _
                                    ByVal objReportCSS As TPPRealTimeReportInfo, _
                                    ByVal dtMatchCard As DataTable, _
                                    ByVal objPG As CPairingGroup, _
                                    ByVal objExtraHoles As CMatchGroupRoundPlayoffHoles, _
                                    ByVal bFinal36 As Boolean)

    Dim objRow As DataRow

    Dim objWriter As New StreamWriter(Path.Combine(szOutputPath, szCard), False)
    Dim bTopHalf As Boolean = True
    Dim nB9 As Integer
    Dim nB18 As Integer
    Dim nCount As Integer
    Dim nGroupCount As Integer
    Dim objHole As CMatchHole

    BuildHTMLHeader(objWriter, objReportCSS, m_objTPP.Tournament.Name, objInclude, objReportOptions, szOutputPath, bPlaySuspended, szPlaySuspended, False)


    Dim szPlayerA As String
    Dim szPlayerAD As String
    Dim szPlayerB As String
    Dim szPlayerBD As String

    ' The names with detail feed the summary line; the names without detail label the card rows.
    szPlayerA = MatchPlayGetName(objMatch, True, bTeams, objReportOptions, False, objPlayers)
    szPlayerB = MatchPlayGetName(objMatch, False, bTeams, objReportOptions, False, objPlayers)
    szPlayerAD = MatchPlayGetName(objMatch, True, bTeams, objReportOptions, True, objPlayers)
    szPlayerBD = MatchPlayGetName(objMatch, False, bTeams, objReportOptions, True, objPlayers)

    'Produce the match summary line
    With objWriter
        ' The summary line comes before any card table.
        .Write("<p class=MH>{0}</p>", ProduceMatchString(szPlayerA, szPlayerB, objMatch, objHoles))
        .Write("<br><br>")
    End With

    'Number of holes on each section of the card
    If objMatch.MatchGroupRound.TournamentRound.RoundLength = 9 Then
        ' Blocks are nine holes wide for nine-hole rounds and eighteen wide otherwise.
        nB9 = 9
    Else
        nB9 = 18
    End If
    ' nB18 is the number of hole records, not a course length. An 18-hole match with 20 records
    ' gives blocks 1-18 and 19-36, the second mostly blank. With no records, the post-tested loop
    ' still writes one blank block.
    nB18 = objHoles.Count
    nCount = 1

    Dim objTeamMembers As CTeamMembers
    Dim objTeamMember As CTeamMember
    Dim objTournamentPlayerRound As CTournamentPlayerRound

    ' The tee used for par, length and names comes from a player round: the first member of team A
    ' who has a Member, else the first such member of team B, or side A's player in singles. When
    ' none is found, the course cells stay blank.
    If bTeams Then
        objTeamMembers = objMatch.ATeam.Members
        For Each objTeamMember In objTeamMembers
            If Not objTeamMember.Member Is Nothing Then
                objTournamentPlayerRound = objPlayerRounds.Find(objTeamMember.Member.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
                Exit For
            End If
        Next

        'if null see if there is a team B participant to get the round information from
        If objTournamentPlayerRound Is Nothing Then
            objTeamMembers = objMatch.BTeam.Members
            For Each objTeamMember In objTeamMembers
                If Not objTeamMember.Member Is Nothing Then
                    objTournamentPlayerRound = objPlayerRounds.Find(objTeamMember.Member.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
                    Exit For
                End If
            Next
        End If

    Else
        objTournamentPlayerRound = objPlayerRounds.Find(objMatch.AMemberID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
    End If

    Dim objCourseTee As CCourseTee
    Dim objCourseHoles As CCourseHoles
    Dim objCourseHole As CCourseHole
    Dim objCourseHoleNames As CCourseHoleNames
    Dim objCourseHoleName As CCourseHoleName
    If Not objTournamentPlayerRound Is Nothing Then
        objCourseTee = objTournamentPlayerRound.TournamentTee.TeeObject
    End If

    If Not objCourseTee Is Nothing Then
        objCourseHoles = objCourseTee.Holes
        objCourseHoleNames = objCourseTee.Course.HoleNames
    End If

    Dim objSBPS As New StringBuilder
    Dim objSBPR As New StringBuilder
    Dim objSBOR As New StringBuilder
    Dim objSBOS As New StringBuilder

    ' nEndHole18 is the first match hole treated as extra: 19 for 18-hole blocks and 10 for
    ' nine-hole blocks, or 37 and 19 with Final36.
    Dim nEndHole18 As Integer = nB9 + 1

    If bFinal36 Then nEndHole18 = (nB9 * 2) + 1

    Do

        ' The four row builders are emptied by setting Length to 0, so each block starts fresh.
        objSBPS.Length = 0
        objSBPR.Length = 0
        objSBOR.Length = 0
        objSBOS.Length = 0

        Dim nCourseHole As Integer
        Dim bStartFront As Boolean

        ' The starting course hole is the pairing group's tee, or 1 without a pairing group. Tees
        ' 1 to 9 count as a front-nine start.
        If objPG Is Nothing Then
            nCourseHole = 1
        Else
            nCourseHole = objPG.Tee
        End If

        If nCourseHole <= 9 Then
            bStartFront = True
        Else
            bStartFront = False
        End If

        Dim bPlayExtraHole As Boolean

        ' A block uses the playoff list only when it starts at or past nEndHole18 and the list has
        ' entries.
        bPlayExtraHole = (nCount >= nEndHole18) AndAlso Not objExtraHoles Is Nothing AndAlso Not objExtraHoles.PlayoffHoles Is Nothing AndAlso objExtraHoles.PlayoffHoles.Length > 0


        HTMLBuildScorecardTemplate(objWriter, objCourseTee, False, nB9, True, False, nCourseHole, bPlayExtraHole, True, bStartFront, objExtraHoles, nCount, nCount >= nEndHole18)

        ' Row labels: A's name spans A's lead and score rows, and B's name spans B's score and
        ' lead rows.
        objSBPR.AppendFormat("<tr {0}><td rowspan=2>{1}</td>", mc_szClassOdd, szPlayerAD)
        objSBPS.AppendFormat("<tr {0}>", mc_szClassOdd)
        objSBOR.AppendFormat("<tr {0}><td rowspan=2>{1}</td>", mc_szClassOdd, szPlayerBD)
        objSBOS.AppendFormat("<tr {0}>", mc_szClassOdd)

        ' Each block walks match holes nCount to nCount + nB9 - 1, e.g. 19 to 36 for the second
        ' 18-hole block.
        For nInc As Integer = nCount To nCount + nB9 - 1

            'Get hole object from database
            objHole = objHoles.Find(nInc)

            ' Extra holes cycle through the playoff list: with three listed holes, slot offset 4
            ' in the block gives 4 mod 3 = 1, the second entry.
            If bPlayExtraHole Then
                nGroupCount = nInc - nCount
                nGroupCount = nGroupCount Mod objExtraHoles.PlayoffHoles.Length
                nCourseHole = objExtraHoles.PlayoffHoles(nGroupCount)
            Else
                ' Otherwise the course hole advances by one per match hole and wraps. An 18-hole
                ' block started on 10 runs 10-18 and then 1-9; a front-nine block wraps from 10 to
                ' 1; a back-nine block wraps from 19 to 10.
                If nInc > nCount Then nCourseHole += 1

                If nB9 = 18 Then
                    If nCourseHole > 18 Then nCourseHole = 1
                ElseIf bStartFront Then
                    If nCourseHole > 9 Then nCourseHole = 1
                Else
                    If nCourseHole > 18 Then nCourseHole = 10
                End If
            End If

            If Not objCourseHoles Is Nothing Then objCourseHole = objCourseHoles.Find(Convert.ToInt16(nCourseHole))
            objCourseHoleName = Nothing

            ' The hole name is looked up by match hole number, and HoleName falls back to that
            ' number as text.
            If Not objCourseHoleNames Is Nothing Then objCourseHoleName = objCourseHoleNames.Find(nInc)

            'Only add hole data if generating a dataset
            If Not dtMatchCard Is Nothing Then
                ' A card row is made for every hole slot, played or not; unplayed slots keep their
                ' score columns empty.
                objRow = dtMatchCard.NewRow
                objRow("MatchID") = objMatch.MatchID
                objRow("Hole") = nInc
                If Not objCourseHoleName Is Nothing AndAlso Not StringEmpty(objCourseHoleName.Name) Then
                    objRow("HoleName") = objCourseHoleName.Name
                Else
                    objRow("HoleName") = nInc.ToString
                End If

                If Not objCourseHole Is Nothing Then
                    objRow("CourseHole") = objCourseHole.Hole
                    objRow("Par") = objCourseHole.Par
                    objRow("Length") = objCourseHole.Length
                    objRow("HCP") = objCourseHole.Handicap
                    objRow("Pace") = objCourseHole.Pace
                End If
            End If

            'Setup the basic columns so they will print right
            objSBPR.Append("<td>")
            objSBOS.Append("<td>")
            objSBPS.Append("<td>")
            objSBOR.Append("<td>")

            If objHole Is Nothing Then
                objSBPR.Append(mc_szSpaceHolder)
                objSBOS.Append(mc_szSpaceHolder)
                objSBPS.Append(mc_szSpaceHolder)
                objSBOR.Append(mc_szSpaceHolder)
            Else
                ' The "n Up" text goes in the leading side's lead row. All square is written on
                ' the side that led most recently, tracked by bTopHalf across holes and starting
                ' on A's side, and the other lead row gets a blank.
                Select Case objHole.ResultAtTime
                    Case Is > 0
                        objSBPR.AppendFormat("{0} {1}", Math.Abs(objHole.ResultAtTime), mc_szUp)
                        bTopHalf = True
                    Case Is < 0
                        objSBOS.AppendFormat("{0} {1}", Math.Abs(objHole.ResultAtTime), mc_szUp)
                        bTopHalf = False
                    Case 0
                        If bTopHalf Then
                            objSBPR.Append(mc_szMatchAllSquare)
                        Else
                            objSBOS.Append(mc_szMatchAllSquare)
                        End If
                End Select
                'We want to print the all square string no matter what.  The only
                'way we get in here is if the hole was played so AS works
                If bTopHalf Then
                    objSBOS.Append(mc_szSpaceHolder)
                Else
                    objSBPR.Append(mc_szSpaceHolder)
                End If

                ' SD and ST scores show their type name followed by the score, unless the score is
                ' 9999 or negative. Regular scores show the number alone, and other types show
                ' nothing.
                Select Case objHole.AScoreType
                    Case TPPMatchHoleScoreType.SD, TPPMatchHoleScoreType.ST
                        objSBPS.Append(objHole.AScoreType.ToString)
                        Select Case objHole.AScore
                            Case 9999, Is < 0
                            Case Else
                                objSBPS.Append(objHole.AScore)
                        End Select
                    Case TPPMatchHoleScoreType.Regular
                        objSBPS.Append(objHole.AScore)
                End Select

                Select Case objHole.BScoreType
                    Case TPPMatchHoleScoreType.SD, TPPMatchHoleScoreType.ST
                        objSBOR.Append(objHole.BScoreType.ToString)
                        Select Case objHole.BScore
                            Case 9999, Is < 0
                            Case Else
                                objSBOR.Append(objHole.BScore)
                        End Select
                    Case TPPMatchHoleScoreType.Regular
                        objSBOR.Append(objHole.BScore)
                End Select

                If Not dtMatchCard Is Nothing AndAlso Not objHole Is Nothing Then
                    objRow("AScore") = objHole.AScore
                    ' The type column is set only for non-regular scores, so regular holes leave
                    ' it empty.
                    If objHole.AScoreType <> TPPMatchHoleScoreType.Regular Then
                        objRow("AScoreType") = objHole.AScoreType.ToString
                    End If
                    objRow("BScore") = objHole.BScore
                    If objHole.BScoreType <> TPPMatchHoleScoreType.Regular Then
                        objRow("BScoreType") = objHole.BScoreType.ToString
                    End If
                    objRow("ResultAtTime") = objHole.ResultAtTime
                    objRow("ResultOffset") = objHole.ResultOffset
                End If

            End If
            objSBPR.Append("</td>")
            objSBOS.Append("</td>")
            objSBPS.Append("</td>")
            objSBOR.Append("</td>")

            If Not dtMatchCard Is Nothing Then
                dtMatchCard.Rows.Add(objRow)
            End If


        Next

        objSBPR.Append("</tr>")
        objSBOS.Append("</tr>")
        objSBPS.Append("</tr>")
        objSBOR.Append("</tr>")

        objWriter.WriteLine(objSBPR.ToString)
        objWriter.WriteLine(objSBPS.ToString)
        objWriter.WriteLine(objSBOR.ToString)
        objWriter.WriteLine(objSBOS.ToString)
        objWriter.WriteLine("</table>")

        ' The next block starts nB9 match holes later.
        nCount += nB9
    Loop While nCount <= nB18
    objWriter.WriteLine("</body>")

    BuildHTMLFooter(objWriter, objInclude, szOutputPath, False)

    objWriter.Close()
End Sub

#End Region 'Match Play Listing----------------------------------------------------------------------------------

#Region "Scorecard Build Routine--------------------------------------------------------------------------------"

''' <summary>
''' Opens a card table and writes its course rows: an optional Match Hole row, then Hole, Yards, Par
''' and HDCP rows as requested. The table is left open for the caller's score rows. Stroke cards add
''' Out, In and Total cells; match cards do not. More than 18 holes are capped at 18.
''' </summary>
Private Sub HTMLBuildScorecardTemplate(ByVal objWriter As StreamWriter, _
                                       ByVal objTee As CCourseTee, _
                                       ByVal bStrokePlay As Boolean, _
                                       ByVal nHoles As Integer, _
                                       Optional ByVal bIncludeYards As Boolean = True, _
                                       Optional ByVal bIncludeHCP As Boolean = False, _
                                       Optional ByVal nStartNumber As Integer = 1, _
                                       Optional ByVal bSD As Boolean = False, _
                                       Optional ByVal bMatchPlay As Boolean = False, _
                                       Optional ByVal bStartFront As Boolean = True, _
                                       Optional ByVal objExtra As CMatchGroupRoundPlayoffHoles = Nothing, _
                                       Optional ByVal nMatchHole As Integer = 1, _
                                       Optional ByVal bExtraHoleDisplay As Boolean = False)

    If nHoles > 18 Then nHoles = 18

    'Extra holes are shown from the playoff hole list
    Dim bUseExtraHoles As Boolean = bSD AndAlso Not objExtra Is Nothing AndAlso Not objExtra.PlayoffHoles Is Nothing AndAlso objExtra.PlayoffHoles.Length > 0

    ' Playoff holes replace the normal numbering only when bSD is set and the list has entries.
    ' They are reused in turn when the block is longer than the list.
    Dim bSameHoles As Boolean
    Dim bTotalYardsMissing As Boolean
    Dim bNineYardsMissing As Boolean
    Dim bTotalParMissing As Boolean
    Dim bNineParMissing As Boolean
    Dim nHole As Integer
    Dim nTotalYards As Integer
    Dim nNineYards As Integer
    Dim nTotalPar As Integer
    Dim nNinePar As Integer
    Dim nWidth As Integer
    Dim nNameWidth As Integer
    Dim objSBHCP As StringBuilder
    Dim objSBHole As StringBuilder
    Dim objSBMatchHole As StringBuilder
    Dim objSBPar As StringBuilder
    Dim objSBYards As StringBuilder
    Dim objCourseHole As CCourseHole
    Dim objCourseHoles As CCourseHoles
    Dim objCourseHoleName As CCourseHoleName
    Dim objCourseHoleNames As CCourseHoleNames
    Dim nIndex As Integer
    Dim szTitle As String

    With objWriter
        .WriteLine("<table width=100% align=center cellspacing=2 cellpadding=2 border=1 class=SC>")

        If bStrokePlay Then
            nWidth = mc_nStrokeCardScore
            nNameWidth = mc_nStrokeCardName
        Else
            nWidth = mc_nMatchCardCSScore
            nNameWidth = mc_nMatchCardCSName
        End If

        ' Nine-hole cards double the cell width, so 4 percent becomes 8.
        If nHoles = 9 Then nWidth = nWidth * 2

        If Not objTee Is Nothing Then
            objCourseHoles = objTee.Holes
            objCourseHoleNames = objTee.Course.HoleNames
        End If

        objSBHole = New StringBuilder
        objSBPar = New StringBuilder
        ' The Yards and HDCP builders exist only when requested, so every later append to them is
        ' guarded by the same flags.
        If bIncludeYards Then objSBYards = New StringBuilder
        If bIncludeHCP Then objSBHCP = New StringBuilder
        bSameHoles = True
        If Not bStrokePlay Then objSBMatchHole = New StringBuilder

        For nInc As Integer = 1 To nHoles
            ' Course hole numbering: 18 holes from tee 10 give 10-18 then 1-9. A nine from the
            ' front subtracts 9 once past 9. A nine from the back subtracts 9 once past 18, so 19
            ' becomes 10.
            nHole = nStartNumber + nInc - 1

            If bUseExtraHoles Then
                nIndex = (nInc - 1) Mod objExtra.PlayoffHoles.Length
                nHole = objExtra.PlayoffHoles(nIndex)
            ElseIf nHoles = 18 Then
                If nHole > 18 Then nHole -= 18
            ElseIf bStartFront Then
                If nHole > 9 Then nHole -= 9
            ElseIf nHole > 18 Then
                nHole -= 9
            End If

            If Not objCourseHoles Is Nothing Then objCourseHole = objCourseHoles.Find(Convert.ToInt16(nHole))
            If Not objCourseHoleNames Is Nothing Then objCourseHoleName = objCourseHoleNames.Find(nHole)

            'Hole number or name
            If objCourseHoleName Is Nothing OrElse StringEmpty(objCourseHoleName.Name) Then
                objSBHole.AppendFormat(mc_szScorecardHoleItem, nWidth, nHole)
            Else
                objSBHole.AppendFormat(mc_szScorecardHoleItem, nWidth, objCourseHoleName.Name)
            End If

            'Match hole number
            If Not bStrokePlay Then
                ' Match hole numbers run on from nMatchHole. If any differs from the course hole,
                ' bSameHoles turns off and the Match Hole row is shown; a start on tee 10 pairs
                ' course hole 10 with match hole 1.
                objSBMatchHole.AppendFormat(mc_szScorecardHoleItem, nWidth, nMatchHole)
                If nHole <> nMatchHole Then bSameHoles = False
                nMatchHole += 1
            End If

            'Par
            If objCourseHole Is Nothing Then
                ' A missing course hole leaves its par blank and marks the nine and the total as
                ' incomplete, so those totals print blank rather than a partial sum.
                objSBPar.AppendFormat(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                bNineParMissing = True
                bTotalParMissing = True
            Else
                nNinePar += objCourseHole.Par
                nTotalPar += objCourseHole.Par
                objSBPar.AppendFormat(mc_szScorecardHoleItemNoWidth, objCourseHole.Par)
            End If

            'Yards
            If bIncludeYards Then
                If objCourseHole Is Nothing Then
                    objSBYards.AppendFormat(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                    bNineYardsMissing = True
                    bTotalYardsMissing = True
                Else
                    objSBYards.AppendFormat(mc_szScorecardHoleItemNoWidth, objCourseHole.Length)
                    nNineYards += objCourseHole.Length
                    nTotalYards += objCourseHole.Length
                End If
            End If

            'Handicap
            If bIncludeHCP Then
                If objCourseHole Is Nothing Then
                    objSBHCP.AppendFormat(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                Else
                    objSBHCP.AppendFormat(mc_szScorecardHoleItemNoWidth, objCourseHole.Handicap)
                End If
            End If

            'Totals for each nine
            If Not bMatchPlay Then
                ' Stroke cards only: after the ninth cell comes Out, or Total on a nine-hole card;
                ' after the eighteenth come In and Total. The nine counters reset after Out, so In
                ' covers holes 10-18 only.
                Select Case nInc
                    Case 9
                        If nHoles = 9 Then
                            objSBHole.AppendFormat(mc_szScorecardHoleItem, nWidth, "Total")
                        Else
                            objSBHole.AppendFormat(mc_szScorecardHoleItem, nWidth, "Out")
                        End If

                        If nNinePar > 0 AndAlso Not bNineParMissing Then
                            objSBPar.AppendFormat(mc_szScorecardHoleItemNoWidth, nNinePar)
                        Else
                            objSBPar.AppendFormat(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                        End If

                        If bIncludeYards Then
                            If nNineYards > 0 AndAlso Not bNineYardsMissing Then
                                objSBYards.AppendFormat(mc_szScorecardHoleItemNoWidth, nNineYards)
                            Else
                                objSBYards.AppendFormat(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                            End If
                        End If

                        If bIncludeHCP Then objSBHCP.AppendFormat(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)

                        nNinePar = 0
                        bNineParMissing = False
                        nNineYards = 0
                        bNineYardsMissing = False

                    Case 18
                        objSBHole.AppendFormat(mc_szScorecardHoleItem, nWidth, "In")
                        objSBHole.AppendFormat(mc_szScorecardHoleItem, nWidth, "Total")

                        If nNinePar > 0 AndAlso Not bNineParMissing Then
                            objSBPar.AppendFormat(mc_szScorecardHoleItemNoWidth, nNinePar)
                        Else
                            objSBPar.AppendFormat(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                        End If

                        If nTotalPar > 0 AndAlso Not bTotalParMissing Then
                            objSBPar.AppendFormat(mc_szScorecardHoleItemNoWidth, nTotalPar)
                        Else
                            objSBPar.AppendFormat(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                        End If

                        If bIncludeYards Then
                            If nNineYards > 0 AndAlso Not bNineYardsMissing Then
                                objSBYards.AppendFormat(mc_szScorecardHoleItemNoWidth, nNineYards)
                            Else
                                objSBYards.AppendFormat(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                            End If

                            If nTotalYards > 0 AndAlso Not bTotalYardsMissing Then
                                objSBYards.AppendFormat(mc_szScorecardHoleItemNoWidth, nTotalYards)
                            Else
                                objSBYards.AppendFormat(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                            End If
                        End If

                        If bIncludeHCP Then
                            objSBHCP.AppendFormat(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                            objSBHCP.AppendFormat(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                        End If
                End Select
            End If
        Next

        'Only show the match hole row when the match holes differ from the course holes
        If Not bStrokePlay AndAlso Not bSameHoles Then
            ' Extra-hole blocks title this row Extra Holes instead of Match Hole.
            If bExtraHoleDisplay Then
                szTitle = "Extra Holes"
            Else
                szTitle = "Match Hole"
            End If
            .Write("<tr {0}>", mc_szClassHeader)
            .Write(mc_szScorecardHoleItem, nNameWidth, szTitle)
            .Write(objSBMatchHole.ToString)
            .WriteLine("</tr>")
        End If

        .Write("<tr {0}>", mc_szClassHeader)
        ' The Hole label cell uses the name width, while the Yards, Par and HDCP label cells use
        ' the per-hole width.
        .Write("<td width={0}%>Hole</td>", nNameWidth)
        .Write(objSBHole.ToString)
        .WriteLine("</tr>")

        If bIncludeYards Then
            .Write("<tr {0}>", mc_szClassHeader)
            .Write("<td width={0}%>Yards</td>", nWidth)
            .Write(objSBYards.ToString)
            .WriteLine("</tr>")
        End If

        .Write("<tr {0}>", mc_szClassHeader)
        .Write("<td width={0}%>Par</td>", nWidth)
        .Write(objSBPar.ToString)
        .WriteLine("</tr>")

        If bIncludeHCP Then
            .Write("<tr {0}>", mc_szClassHeader)
            .Write("<td width={0}%>HDCP</td>", nWidth)
            .Write(objSBHCP.ToString)
            .WriteLine("</tr>")
        End If
    End With

End Sub

''' <summary>
''' Writes one hole-by-hole card file per result: a summary table of Through, Today and Total, then
''' one row per round under course tables from HTMLBuildScorecardTemplate. A new course table starts
''' whenever the tee is unknown, the tee changes or the side played changes. File names use the card
''' prefix and the result ID, matching the listing links.
''' </summary>
Private Sub HTMLProduceStrokePlayHBH(ByVal bTeams As Boolean, ByVal objReportCSS As TPPRealTimeReportInfo, _
                            ByVal objResults As CRealTimeStrokeResults, ByVal objMaxRound As CTournamentRound, _
                            ByVal objInclude As TPPRealTimeIncludeInfo, ByVal objOptions As TPPRealTimeReportOptions, _
                            ByVal bPlaySuspended As Boolean, ByVal szPlaySuspended As String, _
                            ByVal szOutputPath As String, ByVal szHeader As String)

    Dim szFileName As String
    Dim objWriter As StreamWriter
    Dim objResultRound As CRealTimeStrokeResultRound
    Dim objCourseTeeSelected As CCourseTee
    Dim szPrefix As String
    Dim objHoleScore As CRealTimeStrokeResultRoundHole
    Dim nFirstHole As Integer
    Dim nHole As Integer
    Dim nLastHole As Integer
    Dim szCourseName As String
    If bTeams Then
        szPrefix = mc_szCardteam
    Else
        szPrefix = mc_szCardPlayer
    End If

    'Loop through each result. Check each round to see if different course was played for same BHB scorecard or if only part of a round is stored for a player
    Dim objPlayerScore As CRealTimeStrokeResult
    Dim nCurrentCourseTeeID As Integer
    Dim objSide As TPPSide
    Dim objSideCurr As TPPSide
    Dim nHoles As Integer

    For Each objPlayerScore In objResults
        ' Same name pattern the listing links use, e.g. stroketeamCard_7.html for team result 7.
        szFileName = String.Format(mc_szScorecardString, szPrefix, objPlayerScore.ID)
        szFileName = Path.Combine(szOutputPath, szFileName)
        objWriter = New StreamWriter(szFileName, False)

        BuildHTMLHeader(objWriter, objReportCSS, szHeader, objInclude, objOptions, szOutputPath, bPlaySuspended, szPlaySuspended)

        'Produce the player name and round summary information
        With objWriter
            .WriteLine("<p class=RH>{0}</p>", objPlayerScore.Name)
            .WriteLine("<table width=400 align=center cellspacing=2 cellpadding=2 border=1 class=SC>")
            .Write("<tr align=center class=HR>")
            .WriteLine("<th colspan=6>Summary Information")
            .Write("<tr align=center>")
            .Write("<td align=right width=80>Through:</td>")
            .Write("<td width=50>")
            ' Through shows F at the maximum round length, blank at 0, and otherwise the hole
            ' number with an asterisk for a tenth-tee start.
            Select Case objPlayerScore.Hole
                Case objMaxRound.RoundLength
                    .Write(mc_szFinished)
                Case 0
                    .Write(mc_szSpaceHolder)
                Case Else
                    .Write(objPlayerScore.Hole)
                    If objPlayerScore.Tee = 10 Then .Write("*")
            End Select
            .Write("</td>")
            .Write("<td align=right width=80>Today:</td>")
            .Write("<td width=50>{0}</td>", objPlayerScore.TodayToParDisplay)
            .Write("<td align=right width=80>Total:</td>")
            If objPlayerScore.TotalToParDisplay Is Nothing OrElse objPlayerScore.TotalToParDisplay.Length = 0 Then
                .Write("<td width=50>{0}</td>", mc_szSpaceHolder)
            Else
                .Write("<td width=50>{0}</td>", objPlayerScore.TotalToParDisplay)
            End If
            .WriteLine("</tr>")
            .WriteLine("</table><br>")
        End With


        'Produce the HBH scorecard
        nCurrentCourseTeeID = 0
        objCourseTeeSelected = Nothing
        Dim objPlayerRound As CRealTimeStrokeResult
        ' For teams, the tee and side come from the first player's matching round. A team without
        ' that player round gets no tee, and so a new course table for every round.
        If bTeams Then objPlayerRound = objPlayerScore.PlayerDetails(0)

        For Each objResultRound In objPlayerScore.RoundScores

            objCourseTeeSelected = Nothing
            If bTeams Then
                If Not objPlayerRound Is Nothing Then
                    Dim objResultRoundPlayer As CRealTimeStrokeResultRound
                    objResultRoundPlayer = objPlayerRound.RoundScores.Find(objResultRound.RoundObject.Round)
                    If Not objResultRoundPlayer Is Nothing Then
                        objCourseTeeSelected = objResultRoundPlayer.TeeObject
                        objSideCurr = objResultRoundPlayer.Side
                    End If
                End If
            Else
                objCourseTeeSelected = objResultRound.TeeObject
                objSideCurr = objResultRound.Side
            End If

            If objCourseTeeSelected Is Nothing OrElse nCurrentCourseTeeID <> objCourseTeeSelected.CourseTeeID OrElse objSide <> objSideCurr Then
                If nCurrentCourseTeeID > 0 Then
                    objWriter.Write("</table><br>")
                End If
                If Not objCourseTeeSelected Is Nothing Then
                    nCurrentCourseTeeID = objCourseTeeSelected.CourseTeeID
                End If
                objSide = objSideCurr

                ' Back-side rounds number their holes from 10, and the template is told the round
                ' is not a front-side start.
                nFirstHole = 1
                If objSide = TPPSide.Back Then nFirstHole = 10

                HTMLBuildScorecardTemplate(objWriter, objCourseTeeSelected, True, CInt(objResultRound.RoundObject.RoundLength), True, False, nFirstHole, False, False, objSide <> TPPSide.Back, Nothing, 1, False)

            End If

            objWriter.Write("<tr {0}>", mc_szClassOdd)

            'Produce names and round info
            objWriter.Write("<td align=left>Round {0} - {1}", objResultRound.RoundObject.Round, objResultRound.RoundObject.DatePlayedBegin.ToShortDateString)
            If objResults.MultipleCoursesUsed Then
                szCourseName = objResultRound.CourseShortName
                If Not szCourseName Is Nothing AndAlso szCourseName.Length > 0 Then
                    objWriter.Write(" ({0})", szCourseName)
                End If
            End If
            objWriter.Write("</td>")

            'Produce the score entries
            nLastHole = 18
            ' Side18 rounds fill 18 cells and other rounds 9. On the back side, cell 1 reads hole
            ' 10, so a back-nine round covers holes 10-18.
            If Not objSide = TPPSide.Side18 Then
                nLastHole = 9
            End If

            For nHole = 1 To nLastHole
                nHoles = nHole
                If objSide = TPPSide.Back Then nHoles += 9

                objHoleScore = Nothing
                objHoleScore = objResultRound.Holes.Find(nHoles)
                ' The cell is blank when the hole has no score, an empty score or a raw score of
                ' 9999 or more.
                If objHoleScore Is Nothing OrElse objHoleScore.Score Is Nothing OrElse objHoleScore.Score.Length = 0 Then
                    objWriter.Write(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                ElseIf objHoleScore.ScoreRaw < 9999 Then
                    objWriter.Write(mc_szScorecardHoleItemNoWidth, objHoleScore.Score)
                Else
                    objWriter.Write(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                End If

                ' After holes 9 and 18 a nine-summary cell follows. It shows FrontDisplay or
                ' BackDisplay only when the round's hole count is at least 9.
                If nHoles Mod 9 = 0 Then

                    'Produce the 9 hole summary
                    If nHoles = 9 Then
                        szCourseName = objResultRound.FrontDisplay
                    Else
                        szCourseName = objResultRound.BackDisplay
                    End If
                    If objResultRound.Hole < 9 Then szCourseName = Nothing
                    If Not szCourseName Is Nothing AndAlso szCourseName.Length > 0 Then
                        objWriter.Write("<td class=HR>{0}</td>", szCourseName)
                    Else
                        objWriter.Write("<td class=HR>{0}</td>", mc_szSpaceHolder)
                    End If

                End If

                ' On 18-hole rows a final cell shows the round's ScoreDisplay once all 18 holes
                ' are in.
                If nHoles = 18 AndAlso objSide = TPPSide.Side18 Then
                    'Produce the 18 hole summary
                    If objResultRound.Hole < 18 Then
                        szCourseName = Nothing
                    Else
                        szCourseName = objResultRound.ScoreDisplay
                    End If
                    If Not szCourseName Is Nothing AndAlso szCourseName.Length > 0 Then
                        objWriter.Write("<td class=HR>{0}</td>", objResultRound.ScoreDisplay)
                    Else
                        objWriter.Write("<td class=HR>{0}</td>", mc_szSpaceHolder)
                    End If
                End If
            Next

            'End the row for the round
            objWriter.WriteLine("</tr>")
        Next
        ' The last course table is closed only if at least one round was written.
        If objPlayerScore.RoundScores.Count > 0 Then
            objWriter.WriteLine("</table>")
        End If

        objWriter.WriteLine("</body>")
        BuildHTMLFooter(objWriter, objInclude, szOutputPath, False)

        objWriter.Close()
        objWriter = Nothing

    Next
End Sub

''' <summary>
''' True when the detail option for this kind of row is not None. The listing header and its rows
''' both use this answer, which keeps their columns aligned.
''' </summary>
Private Function HTMLDisplayColumnExists(ByVal bTeams As Boolean, ByVal objReportOptions As TPPRealTimeReportOptions) As Boolean
    If bTeams Then
        HTMLDisplayColumnExists = Not (objReportOptions.TeamPlayerDetail = TPPRealTimeHTMLPlayerDetail.None)
    Else
        HTMLDisplayColumnExists = Not (objReportOptions.PlayerDetail = TPPRealTimeHTMLPlayerDetail.None)
    End If
End Function

''' <summary>
''' Writes the detail column header for the chosen detail kind, spanning nRows header rows. It
''' writes nothing for None, matching HTMLDisplayColumnExists; a detail kind not listed below gets
''' an empty header cell.
''' </summary>
Private Sub HTMLAddDisplayColumn(ByRef objWriter As StreamWriter, ByVal objReportOptions As TPPRealTimeReportOptions, ByVal bTeams As Boolean, Optional ByVal nRows As Integer = 1)
    Dim nDetailType As TPPRealTimeHTMLPlayerDetail
    If bTeams Then
        nDetailType = objReportOptions.TeamPlayerDetail
    Else
        nDetailType = objReportOptions.PlayerDetail
    End If

    If nDetailType <> TPPRealTimeHTMLPlayerDetail.None Then
        With objWriter
            .Write("<th")
            If nRows > 1 Then .Write(" rowspan={0}", nRows)
            .Write(">")

            Select Case nDetailType
                Case TPPRealTimeHTMLPlayerDetail.AddressCity
                    .Write("<u>City</u>")
                Case TPPRealTimeHTMLPlayerDetail.AddressCityState
                    .Write("<u>City/State</u>")
                Case TPPRealTimeHTMLPlayerDetail.AddressState
                    .Write("<u>State</u>")
                Case TPPRealTimeHTMLPlayerDetail.Club
                    .Write("<u>Club</u>")
                Case TPPRealTimeHTMLPlayerDetail.Team
                    .Write("<u>Team</u>")
            End Select
        End With
    End If
End Sub

#End Region 'Scorecard Build Routine----------------------------------------------------------------------------

#Region "HTML Footer Build Routine------------------------------------------------------------------------------"

''' <summary>
''' Adds the optional tenth-tee note, then the footer include. Callers write the closing body tag
''' before this call, and not every caller writes a closing html tag after it.
''' </summary>
Private Sub BuildHTMLFooter(ByRef objWriter As StreamWriter, ByVal objInclude As TPPRealTimeIncludeInfo, ByVal szOutputPath As String, ByVal bShowAsterisk As Boolean)
    If bShowAsterisk Then objWriter.Write("<br><br><span class=Tee10>The asterisk (*) indicates starting on the 10th tee.</span>")
    Call HeaderFooterInclude(objWriter, objInclude.FooterFile, objInclude.LocalFiles, szOutputPath)
End Sub

#End Region 'HTML Footer Build Routine--------------------------------------------------------------------------

#Region "Pairing Sheet Build Routine----------------------------------------------------------------------------"

''' <summary>
''' Builds the pairing pages for every calculated pairing round: an alphabetical page and a
''' time-and-tee page, each optional, then the same pair for each flight of the configured flight
''' group. The report folder and the stylesheet are written first so the pages can link it.
''' </summary>
Public Sub BuildPairingReports()
    Dim objPairings As CRealTimePairingResults
    Dim objPairingRound As CRealTimePairingResult
    Dim bSubTotal As Boolean
    Dim bCourse As Boolean
    Dim nFlightGroupID As Integer
    Dim objCalculation As New CRealTimeCalculation(m_objTPP)
    Dim objFlightGroup As CFlightGroup
    Dim objFlightGroups As CFlightGroups
    Dim objFlights As CFlights = Nothing
    Dim objOptions As TPPRealTimeReportOptions = m_objParams.ReportOptions(False)
    Dim objInclude As TPPRealTimeIncludeInfo = m_objParams.ReportInclude(False)
    Dim objAlphaReport As TPPRealTimeReportInfo = m_objParams.ReportSetup(TPPRealTimeReportList.PairingAlpha, False)
    Dim objRegularReport As TPPRealTimeReportInfo = m_objParams.ReportSetup(TPPRealTimeReportList.Pairing, False)
    Dim szPath As String = m_objParams.ReportPath(False)
    Dim bCalculateTeamsOnly As Boolean = (m_objParams.TeamGroupID > 0)

    ' Whether the first tournament round is match play decides the subtotal column for every
    ' round.
    bCourse = (m_objTPP.Tournament.Rounds(0).RoundType = BusinessLayer.TPPRoundTypes.Match)

    Dim objStrokePlaySubtotal As TPPRealTimeReportInfo = m_objParams.ReportSetup(TPPRealTimeReportList.TPPRealTime, False)
    nFlightGroupID = m_objParams.FlightGroupID
    If nFlightGroupID > 0 Then
        objFlightGroups = m_objTPP.Tournament.FlightGroups
        objFlightGroup = objFlightGroups.Find(nFlightGroupID)
        If Not objFlightGroup Is Nothing Then
            objFlights = objFlightGroup.Flights
        End If
    End If

    If Not Directory.Exists(szPath) Then Call Directory.CreateDirectory(szPath)


    If objRegularReport.Include <> TPPRealTimeHTMLInclude.No OrElse objAlphaReport.Include <> TPPRealTimeHTMLInclude.No Then

        BuildStyleSheet(objStrokePlaySubtotal)

        'Calculate the pairings
        objPairings = objCalculation.CalculatePairings("Building Pairings...", 0, 100, True)
        ' Pairing rows cannot show a Team detail. In team mode it is replaced by the team detail
        ' option, and if that is also Team it becomes None. The change is made on the options
        ' object used for all pages below.
        If objOptions.PlayerDetail = TPPRealTimeHTMLPlayerDetail.Team Then
            If bCalculateTeamsOnly Then objOptions.PlayerDetail = objOptions.TeamPlayerDetail
            If objOptions.PlayerDetail = TPPRealTimeHTMLPlayerDetail.Team Then objOptions.PlayerDetail = TPPRealTimeHTMLPlayerDetail.None
        End If

        'Produce the reports for each round
        For Each objPairingRound In objPairings
            ' Pairing pages from round 2 on show the running score column, unless the tournament
            ' starts with a match round.
            bSubTotal = objPairingRound.Round.Round > 1 AndAlso Not bCourse

            If objAlphaReport.Include <> TPPRealTimeHTMLInclude.No Then HTMLPairingAlpha(objPairingRound.Results, bCalculateTeamsOnly, objPairingRound.Round, bSubTotal, szPath, objAlphaReport, objStrokePlaySubtotal, objOptions, objInclude, Nothing)
            If objRegularReport.Include <> TPPRealTimeHTMLInclude.No Then HTMLPairingRegular(objPairingRound.Results, bCalculateTeamsOnly, objPairingRound.Round, bSubTotal, szPath, objRegularReport, objStrokePlaySubtotal, objOptions, objInclude, Nothing)

        Next
        'Produce the reports for each round for the specified flights in the flight group
        If Not objFlights Is Nothing Then
            For Each objFlight As CFlight In objFlights
                For Each objPairingRound In objPairings

                    bSubTotal = objPairingRound.Round.Round > 1 AndAlso Not bCourse

                    If objAlphaReport.Include <> TPPRealTimeHTMLInclude.No Then HTMLPairingAlpha(objPairingRound.Results, bCalculateTeamsOnly, objPairingRound.Round, bSubTotal, szPath, objAlphaReport, objStrokePlaySubtotal, objOptions, objInclude, objFlight)
                    If objRegularReport.Include <> TPPRealTimeHTMLInclude.No Then HTMLPairingRegular(objPairingRound.Results, bCalculateTeamsOnly, objPairingRound.Round, bSubTotal, szPath, objRegularReport, objStrokePlaySubtotal, objOptions, objInclude, objFlight)

                Next
            Next
        End If

    End If
End Sub

''' <summary>
''' Writes one alphabetical pairing page for a round, optionally limited to one flight: a letter
''' jump bar, then rows with course (when several), time, tee, team, name, detail and running score.
''' File names add the round number and then the flight number, so pairing.html for round 2 and
''' flight 3 becomes pairing2_3.html.
''' </summary>
Private Sub HTMLPairingAlpha(ByVal objResults As CRealTimePairingRoundResults, _
                             ByVal bTeams As Boolean, _
                             ByVal objRound As CTournamentRound, _
                             ByVal bSubTotal As Boolean, _
                             ByVal szOutputPath As String, _
                             ByVal objReport As TPPRealTimeReportInfo, _
                             ByVal objReportCSS As TPPRealTimeReportInfo, _
                             ByVal objReportOptions As TPPRealTimeReportOptions, _
                             ByVal objInclude As TPPRealTimeIncludeInfo, _
                             Optional ByVal objFlight As CFlight = Nothing)

    Dim nName As Char
    Dim nNext As Char
    Dim nColumns As Integer
    Dim objCourse As CCourse
    Dim szFileName As String
    Dim objWriter As StreamWriter
    Dim bMultipleCourses As Boolean
    Dim objPairingRoundResult As CRealTimePairingRoundResult

    szFileName = String.Format("{0}{1}{2}", Path.GetFileNameWithoutExtension(objReport.Filename), objRound.Round, Path.GetExtension(objReport.Filename))
    If Not objFlight Is Nothing Then szFileName = String.Format("{0}_{1}{2}", Path.GetFileNameWithoutExtension(szFileName), objFlight.Number, Path.GetExtension(szFileName))
    szFileName = Path.Combine(szOutputPath, szFileName)

    objWriter = New StreamWriter(szFileName, False)

    'Sort the objects alphabetically
    objResults.Sort(New CRealTimePairingRoundResultsSort(CRealTimePairingRoundResultsSort.SortMethod.Alpha))

    ' The results were just sorted in place; HTMLPairingRegular sorts the same collection again
    ' for its own page.
    Dim szFlightName As String = Nothing

    If Not objFlight Is Nothing Then szFlightName = objFlight.Name
    BuildHTMLHeader(objWriter, objReportCSS, m_objTPP.Tournament.Name, objInclude, objReportOptions, szOutputPath, False, Nothing, False, szFlightName)


    With objWriter

        'Create the Name breakdown table
        .WriteLine("<p class=RH>{0} Pairings - {1}</p><br>", RoundDescription(objRound), objRound.DatePlayedBegin.ToLongDateString)
        .WriteLine("<table border=1 cellpadding=2 cellspacing=1 width=100% class=TL>")
        .Write("<tr {0}>", mc_szClassHeader)

        nNext = " "c
        For Each objPairingRoundResult In objResults
            'Only perform the following options if a flight was specified, or if no flight was specified and the result flight is nothing
            If objFlight Is Nothing OrElse (Not objPairingRoundResult.FlightObject Is Nothing AndAlso objFlight.FlightID = objPairingRoundResult.FlightObject.FlightID) Then
                ' A flight page keeps only results whose flight matches; results without a flight
                ' appear only on whole-field pages.
                With objPairingRoundResult
                    'Get the letter information
                    If .LastName Is Nothing OrElse .LastName.Length = 0 Then
                        nName = .Name.ToCharArray()(0)
                    Else
                        nName = .LastName.ToCharArray()(0)
                    End If
                End With 'objPairingRoundResult

                If nName <> nNext Then
                    Call .WriteLine("<th><a href=""#{0}"">{0}</a>", nName)
                    nNext = nName
                End If

                ' Several courses are detected only among the rows that pass the flight filter.
                If objCourse Is Nothing Then
                    objCourse = objPairingRoundResult.CourseObject
                ElseIf objCourse.CourseID <> objPairingRoundResult.CourseObject.CourseID Then
                    bMultipleCourses = True
                End If
            End If

        Next

        .WriteLine("</tr>")
        .WriteLine("</table><br>")

        'Determine the number of columns for the name detail section
        nColumns = 2
        'Display column is shown
        If Not objReportOptions.PlayerDetail = TPPRealTimeHTMLPlayerDetail.None Then nColumns += 1
        'Course Column is Shown
        If bMultipleCourses Then nColumns += 1

        Call HTMLPairingSetup(objWriter, objReportOptions, Nothing, bTeams, False, bMultipleCourses, bSubTotal, objRound.RoundType = BusinessLayer.TPPRoundTypes.Match)

        ' nColumns, computed above, starts at 2 and adds one each for the detail and course
        ' columns. It sets the span of the letter cell in divider rows, and the Return link cell
        ' follows it.
        nNext = " "c
        Dim nInc As Integer = 0

        For Each objPairingRoundResult In objResults
            'Only perform the following options if a flight was specified, or if no flight was specified and the result flight is nothing
            If objFlight Is Nothing OrElse (Not objPairingRoundResult.FlightObject Is Nothing AndAlso objFlight.FlightID = objPairingRoundResult.FlightObject.FlightID) Then

                With objPairingRoundResult
                    'Get the letter information
                    If .LastName Is Nothing OrElse .LastName.Length = 0 Then
                        nName = .Name.ToCharArray()(0)
                    Else
                        nName = .LastName.ToCharArray()(0)
                    End If
                End With 'objPairingRoundResult

                If nNext <> nName Then
                    nNext = nName
                    Call .WriteLine("<tr align=center><th colspan={0}><a name=""{1}"">- {1} -<td><i><a href=""#TOP"">Return to the top</td></tr>", nColumns, nNext)
                End If

                ' Shading alternates over the rows actually written, starting with the OR family.
                If nInc Mod 2 = 1 Then
                    Call .Write("<tr {0}>", mc_szClassEven)
                Else
                    Call .Write("<tr {0}>", mc_szClassOdd)
                End If

                If bMultipleCourses Then
                    Dim szCourse As String
                    ' The course cell uses the short name, falling back to the full name.
                    szCourse = GenericGetCourseShortName(objPairingRoundResult.CourseObject)
                    If szCourse Is Nothing OrElse szCourse.Length = 0 Then szCourse = objPairingRoundResult.CourseObject.FullName
                    Call .Write(mc_szScorecardHoleItemNoWidth, szCourse)
                End If
                Call .Write(mc_szScorecardHoleItemNoWidth, objPairingRoundResult.TeeTime.ToShortTimeString().ToLower())
                Call .Write(mc_szScorecardHoleItemNoWidth, objPairingRoundResult.TeeDisplay)

                HTMLPairingAddNameDetail(objWriter, bTeams, objPairingRoundResult, objReportOptions, objRound, bSubTotal)

                .WriteLine("</tr>")
                nInc += 1

            End If

        Next

        .WriteLine("</table>")
        objWriter.WriteLine("</body>")
        BuildHTMLFooter(objWriter, objInclude, szOutputPath, False)
        .Close()
        objWriter = Nothing

    End With 'objWriter

End Sub

''' <summary>
''' Writes one time-and-tee pairing page for a round, optionally for one flight. Rows are sorted by
''' time and tee. A new table with a course heading starts whenever the course changes, and
''' consecutive rows with the same tee display and tee time share one row-spanned time cell and tee
''' cell.
''' </summary>
Private Sub HTMLPairingRegular(ByVal objResults As CRealTimePairingRoundResults, _
                               ByVal bTeams As Boolean, _
                               ByVal objRound As CTournamentRound, _
                               ByVal bSubTotal As Boolean, _
                               ByVal szOutputPath As String, _
                               ByVal objReport As TPPRealTimeReportInfo, _
                               ByVal objReportCSS As TPPRealTimeReportInfo, _
                               ByVal objReportOptions As TPPRealTimeReportOptions, _
                               ByVal objInclude As TPPRealTimeIncludeInfo, _
                               Optional ByVal objFlight As CFlight = Nothing)


    Dim objCourse As CCourse
    Dim szFileName As String
    Dim objWriter As StreamWriter
    Dim bMultipleCourses As Boolean
    Dim nIncRow As Integer
    Dim nInc As Integer
    Dim objResult As CRealTimePairingRoundResult
    Dim objResultNext As CRealTimePairingRoundResult
    Dim nRowSpan As Integer
    Dim szTee As String
    Dim dtTeeTime As Date

    szFileName = String.Format("{0}{1}{2}", Path.GetFileNameWithoutExtension(objReport.Filename), objRound.Round, Path.GetExtension(objReport.Filename))
    If Not objFlight Is Nothing Then szFileName = String.Format("{0}_{1}{2}", Path.GetFileNameWithoutExtension(szFileName), objFlight.Number, Path.GetExtension(szFileName))
    szFileName = Path.Combine(szOutputPath, szFileName)

    objWriter = New StreamWriter(szFileName, False)

    'Sort the objects by time and tee
    objResults.Sort(New CRealTimePairingRoundResultsSort(CRealTimePairingRoundResultsSort.SortMethod.TimeTee))

    Dim szTitle As String
    Dim szFlightName As String = Nothing

    If Not objFlight Is Nothing Then szFlightName = objFlight.Name

    BuildHTMLHeader(objWriter, objReportCSS, m_objTPP.Tournament.Name, objInclude, objReportOptions, szOutputPath, False, Nothing, False, szFlightName)

    With objWriter
        .WriteLine("<p class=RH>{0} Pairings - {1}</p>", RoundDescription(objRound), objRound.DatePlayedBegin.ToLongDateString)
        ' Several courses are detected over all results, ignoring the flight filter, and the loop
        ' stops at the first difference.
        For Each objResult In objResults
            If objCourse Is Nothing Then
                objCourse = objResult.CourseObject
            ElseIf objCourse.CourseID <> objResult.CourseObject.CourseID Then
                bMultipleCourses = True
                Exit For
            End If
        Next

        nIncRow = 0
        nInc = 0

        objCourse = Nothing
        Do Until nInc >= objResults.Count
            objResult = objResults(nInc)

            'Only perform the following options if a flight was specified, or if no flight was specified and the result flight is nothing
            If objFlight Is Nothing OrElse (Not objResult.FlightObject Is Nothing AndAlso objFlight.FlightID = objResult.FlightObject.FlightID) Then
                ' A course change closes the previous table and starts a new one with that
                ' course's heading. The Return link appears only when several courses exist, and
                ' no course column is added on this page.
                If objCourse Is Nothing OrElse objCourse.CourseID <> objResult.CourseObject.CourseID Then
                    If Not objCourse Is Nothing Then Call .WriteLine("</table>")
                    If bMultipleCourses Then
                        Call HTMLPairingSetup(objWriter, objReportOptions, objResult.CourseObject, bTeams, True, False, bSubTotal, objRound.RoundType = BusinessLayer.TPPRoundTypes.Match)
                    Else
                        Call HTMLPairingSetup(objWriter, objReportOptions, objResult.CourseObject, bTeams, False, False, bSubTotal, objRound.RoundType = BusinessLayer.TPPRoundTypes.Match)
                    End If
                    objCourse = objResult.CourseObject
                    szTee = Nothing
                    dtTeeTime = Nothing
                    nIncRow = 0
                End If

                szTitle = objResult.TeeDisplay

                'If no same tee time/tee name combo then increment row count and adjust style accordingly
                If szTee Is Nothing OrElse String.Compare(szTee, szTitle, True) <> 0 OrElse dtTeeTime <> objResult.TeeTime Then
                    ' A group starts when the tee display differs, ignoring case, or the tee time
                    ' differs. Its row span counts the following rows of the same flight that
                    ' share both; rows of other flights are passed over without ending the group.
                    ' Three players at the same time and tee give a span of 3, and the next two
                    ' rows write only name cells.
                    nIncRow += 1

                    'Create the row for the actual record
                    If nIncRow Mod 2 = 0 Then
                        Call objWriter.Write("<tr {0}>", mc_szClassEven)
                    Else
                        Call objWriter.Write("<tr {0}>", mc_szClassOdd)
                    End If

                    'Add the time and tee associated with it
                    szTee = szTitle
                    dtTeeTime = objResult.TeeTime

                    nRowSpan = 1

                    'Count the number of concurrent tee time and tee id combos so that the row span works
                    Dim nInc2 As Integer
                    For nInc2 = nInc + 1 To objResults.Count - 1
                        objResultNext = objResults(nInc2)

                        'Only perform the following options if a flight was specified, or if no flight was specified and the result flight is nothing
                        If objFlight Is Nothing OrElse (Not objResultNext.FlightObject Is Nothing AndAlso objFlight.FlightID = objResultNext.FlightObject.FlightID) Then
                            If String.Compare(szTee, objResultNext.TeeDisplay, True) = 0 AndAlso dtTeeTime = objResultNext.TeeTime Then
                                nRowSpan += 1
                            Else
                                Exit For
                            End If
                        End If

                    Next

                    ' Tee time in short form, lower-cased, followed by the tee display.
                    .Write("<td rowspan={0}>{1}</td>", nRowSpan, objResult.TeeTime.ToShortTimeString().ToLower())
                    .Write("<td rowspan={0}>{1}</td>", nRowSpan, szTee)
                Else
                    ' Continuation rows keep the group's shading because nIncRow does not change.
                    If nIncRow Mod 2 = 0 Then
                        Call objWriter.Write("<tr {0}>", mc_szClassEven)
                    Else
                        Call objWriter.Write("<tr {0}>", mc_szClassOdd)
                    End If
                End If


                HTMLPairingAddNameDetail(objWriter, bTeams, objResult, objReportOptions, objRound, bSubTotal)

                .WriteLine("</tr>")
            End If
            nInc += 1

        Loop

        If Not objCourse Is Nothing Then
            .WriteLine("</table>")
        End If

        objWriter.WriteLine("</body>")
        BuildHTMLFooter(objWriter, objInclude, szOutputPath, False)
        .Close()
        objWriter = Nothing

    End With 'Objwriter

End Sub

''' <summary>
''' Writes the name cells of a pairing row in the order HTMLPairingSetup's header expects: team on
''' team pages, name, detail when PlayerDetail is not None, and the running total when bSubTotal is
''' set.
''' </summary>
Private Sub HTMLPairingAddNameDetail(ByVal objWriter As StreamWriter, _
                                     ByVal bTeams As Boolean, _
                                     ByVal objResult As CRealTimePairingRoundResult, _
                                     ByVal objReportOptions As TPPRealTimeReportOptions, _
                                     ByVal objRound As CTournamentRound, _
                                     ByVal bSubTotal As Boolean)
    Dim szDetail As String

    With objWriter
        If bTeams Then
            If objResult.TeamObject Is Nothing Then
                .Write("<td align=left>{0}</td>", mc_szSpaceHolder)
            Else
                .Write("<td align=left>{0}</td>", GetTPPRealTimeHTMLTeamDisplay(objResult.TeamObject, objReportOptions.TeamDisplay))

            End If

        End If

        .Write("<td align=left>{0}</td>", objResult.Name)

        If objReportOptions.PlayerDetail <> TPPRealTimeHTMLPlayerDetail.None Then
            szDetail = objResult.Detail
            If szDetail Is Nothing OrElse szDetail.Length = 0 Then szDetail = mc_szSpaceHolder
            Call .Write("<td align=left>{0}</td>", szDetail)
        End If

        If bSubTotal Then
            If objResult.TotalDisplay Is Nothing OrElse objResult.TotalDisplay.Length = 0 Then
                Call .Write(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
            Else
                Call .Write(mc_szScorecardHoleItemNoWidth, objResult.TotalDisplay)
            End If
        End If

    End With 'objWriter

End Sub

''' <summary>
''' Opens a pairing table with an optional course heading and anchor, then writes the header row:
''' Course, Time, Tee, Team, Player, the detail header keyed on PlayerDetail, and Qualifying Score
''' for match rounds or Score otherwise. The table stays open for the rows.
''' </summary>
Private Sub HTMLPairingSetup(ByVal objWriter As StreamWriter, _
                             ByVal objReportOptions As TPPRealTimeReportOptions, _
                             ByVal objCourse As CCourse, _
                             ByVal bIncludeTeam As Boolean, _
                             ByVal bIncludeReturn As Boolean, _
                             ByVal bIncludeCourse As Boolean, _
                             ByVal bSubTotal As Boolean, ByVal bMatch As Boolean)
    With objWriter
        .WriteLine("<br>")
        If Not objCourse Is Nothing Then
            .Write("<center><a name=""#{0}""><font size=4><u>{1}</u></font></center>", objCourse.CourseID, objCourse.FullName)
            If bIncludeReturn Then .Write("<center><a href=""#TOP""><font size=1>Return</font></a></center>")
            .WriteLine("<br>")
        End If
        .WriteLine("<table width=100% align=center cellspacing=2 cellpadding=2 border=0 class=TL>")
        .Write("<tr {0}>", mc_szClassHeader)

        If bIncludeCourse Then
            .Write("<th><u>Course</u>")
        End If
        .Write("<th><u>Time</u>")
        .Write("<th><u>Tee</u>")

        If bIncludeTeam Then .Write("<th><u>Team</u>")

        .Write("<th><u>Player</u>")

        HTMLAddDisplayColumn(objWriter, objReportOptions, False, 1)

        If bSubTotal Then
            If bMatch Then
                .Write("<th><u>Qualifying Score</u>")
            Else
                .Write("<th><u>Score</u>")
            End If
        End If

        .WriteLine("</tr>")

    End With 'objwriter

End Sub

#End Region 'Pairing Sheet Build Routine------------------------------------------------------------------------

#Region "Course Statistics Loop Statistics----------------------------------------------------------------------"

''' <summary>
''' Builds the course statistics page. Statistics are loaded once for all selected rounds together
''' and once for each selected non-match round, then written by CourseStatisticsRunReport. Progress
''' goes to 10 after the combined load, spreads 60 percent across the selected rounds, then moves to
''' 70 and 100.
''' </summary>
Public Sub BuildCourseStatisticsReports()
    Dim objReportCSThru As TPPRealTimeReportInfo
    Dim objReportCSHOW As TPPRealTimeReportInfo
    Dim objOptions As TPPRealTimeReportOptions
    Dim objInclude As TPPRealTimeIncludeInfo
    Dim bPlaySuspended As Boolean
    Dim szPlaySuspended As String
    Dim nMaxValue As Double

    With m_objParams
        objReportCSThru = .ReportSetup(mc_nMatchListCSThru, False)
        objReportCSHOW = .ReportSetup(TPPRealTimeReportList.TPPRealTime, False)
    End With

    objOptions = m_objParams.ReportOptions(False)
    objInclude = m_objParams.ReportInclude(False)
    bPlaySuspended = m_objParams.PlaySuspended
    szPlaySuspended = m_objParams.PlaySuspendedMessage

    If objReportCSThru.Include <> TPPRealTimeHTMLInclude.No Then
        SetProgressBar(mc_szProgressCourseStats, 0)

        Dim objRounds As CTournamentRounds
        Dim objCourses As CTournamentCourses
        Dim szOutputPath As String
        Dim objStatsThru As CRealTimeCourseStats
        Dim objStatsRound As ArrayList
        Dim objCourseStats As CRealTimeCourseStats
        Dim arrRounds() As Integer
        Dim nRound As Integer
        Dim objRound As CTournamentRound
        Dim arrRoundSingle() As Integer
        Dim nProgress As Double

        szOutputPath = m_objParams.ReportPath(False)
        arrRounds = m_objParams.SelectedRounds
        objCourses = m_objTPP.Tournament.Courses
        ' The combined statistics cover every selected round, match rounds included, and GetData
        ' loads them before any use.
        objStatsThru = New CRealTimeCourseStats(m_objTPP.Tournament.TournamentID, arrRounds)
        objStatsThru.GetData()
        SetProgressBar(mc_szProgressCourseStats, 10)
        objRounds = m_objTPP.Tournament.Rounds
        nProgress = 10

        ' With three selected rounds, each adds 20, taking the bar from 10 to 70.
        nMaxValue = 60 / arrRounds.Length
        objStatsRound = New ArrayList
        'Produce the day by day breakdown
        For Each nRound In arrRounds
            ' SelectedRounds holds tournament round IDs, so rounds are looked up by ID here.
            objRound = objRounds.Find(nRound, TPPTournamentRoundFind.ID)


            'Don't produce one line reports if the round is a match play round.
            If Not objRound.RoundType = BusinessLayer.TPPRoundTypes.Match Then
                'break out rounds for day by day reports.
                arrRoundSingle = New Integer() {objRound.TournamentRoundID}
                objCourseStats = New CRealTimeCourseStats(m_objTPP.Tournament.TournamentID, arrRoundSingle)
                objCourseStats.GetData()
                ' Inserting at index 0 reverses the order: with the first round selected before
                ' the second, the second round's table comes first on the page.
                objStatsRound.Insert(0, objCourseStats)
            End If

            nProgress += nMaxValue
            SetProgressBar(mc_szProgressCourseStats, CInt(nProgress))
        Next
        SetProgressBar(mc_szProgressCourseStats, 70)

        Call CourseStatisticsRunReport(objReportCSThru, szOutputPath, objCourses, objRounds, objStatsThru, objStatsRound, objOptions, objReportCSHOW, objInclude, m_objTPP.Tournament.Name, bPlaySuspended, szPlaySuspended, Nothing)
        SetProgressBar(mc_szProgressCourseStats, 100)

        SetProgressBar(Nothing, 0)
    End If

End Sub

''' <summary>
''' Writes one statistics block for a course: a heading with an anchor named course ID, underscore,
''' round ID (0 for all rounds). If the statistics include the course, a table of 18 hole rows
''' follows, with Out after hole 9 and In and Total after hole 18. nClubID holds the course ID.
''' </summary>
Private Sub CourseStatisticsBuildTable(ByVal objWriter As StreamWriter, ByVal objStats As CRealTimeCourseStats, ByVal objCourse As CTournamentCourse, ByVal szRoundDesc As String, ByVal nTournamentRoundID As Integer, ByVal bShowLinks As Boolean)
    Dim nClubID As Integer
    Dim nFront9Total As Integer
    Dim nFront9Max As Integer
    Dim nFront9Min As Integer
    Dim nBack9Total As Integer
    Dim nBack9Max As Integer
    Dim nBack9Min As Integer
    Dim nCount As Integer
    Dim nParNum As Integer


    With objWriter

        .Write("<p class=CSH>")
        ' The anchor name matches the links CourseStatisticsRunReport writes in its jump table.
        .Write("<a name=""{1}_{2}"">Course Summary - {0}", szRoundDesc, objCourse.CourseObject.CourseID, nTournamentRoundID)
        If bShowLinks Then .Write("<br><font size=1><a href=""#TOP"">Return to the top</a></font>")
        .WriteLine("</p>")
        nClubID = objCourse.CourseObject.CourseID
        'Does the course have any data?
        If objStats.CourseExists(nClubID) Then
            Dim objCourseHoles As CCourseHoleNames
            Dim objCourseHoleName As CCourseHoleName

            objCourseHoles = objCourse.CourseObject.HoleNames()
            .WriteLine("<table width=100% cellspacing=2 cellpadding=2 border=0 class=TL>")
            .Write("<tr {0}>", mc_szClassHeader)
            .Write("<th>Hole")
            .Write("<th>Yards")
            .Write("<th>Par")
            .Write("<th>Average")
            .Write("<th>Rank")
            .Write("<th>Eagles")
            .Write("<th>Birdies")
            .Write("<th>Pars")
            .Write("<th>Bogeys")
            .Write("<th>Double<br>Bogeys")
            .Write("<th>Others")
            .WriteLine("</tr>")
            Dim nHole As Integer
            Dim decToParAvg As Decimal
            Dim nHoleMin As Integer
            Dim nHoleMax As Integer
            Dim szTitle As String
            Dim szToParTitle As String
            Dim nTotalAll As Integer


            'loops through all the holes and print the data.
            'It was important to cycle this way so that we could get an acurate count of par for each 9 and the total 18
            For nHole = 1 To 18
                ' nCount drives the row shading and also counts the Out and In rows, so shading
                ' keeps alternating through them; the Total row reuses the In row's class.
                nCount += 1
                decToParAvg = objStats.ToParAvg(nClubID, nHole)
                nParNum = objStats.HolePar(nClubID, nHole)
                nHoleMin = objStats.HoleLengthMin(nClubID, nHole)
                nHoleMax = objStats.HoleLengthMax(nClubID, nHole)
                objCourseHoleName = objCourseHoles.Find(nHole)


                nTotalAll += nParNum
                'Nine is the half way mark
                If nHole <= 9 Then
                    nFront9Total += nParNum
                    nFront9Max += nHoleMax
                    nFront9Min += nHoleMin
                Else
                    nBack9Total += nParNum
                    nBack9Max += nHoleMax
                    nBack9Min += nHoleMin
                End If

                ' The Average cell is coloured by the sign of the hole's to-par average, with zero
                ' using the Even class.
                If nCount Mod 2 = 1 Then
                    szTitle = mc_szClassOdd
                    If decToParAvg = 0 Then
                        szToParTitle = mc_szClassOddEven
                    ElseIf decToParAvg > 0 Then
                        szToParTitle = mc_szClassOddOver
                    Else
                        szToParTitle = mc_szClassOddUnder
                    End If
                Else
                    szTitle = mc_szClassEven
                    If decToParAvg = 0 Then
                        szToParTitle = mc_szClassEvenEven
                    ElseIf decToParAvg > 0 Then
                        szToParTitle = mc_szClassEvenOver
                    Else
                        szToParTitle = mc_szClassEvenUnder
                    End If
                End If

                .Write("<tr align=center {0}>", szTitle)

                If objCourseHoleName Is Nothing OrElse StringEmpty(objCourseHoleName.Name) Then
                    .Write(mc_szScorecardHoleItemNoWidth, nHole)
                Else
                    .Write(mc_szScorecardHoleItemNoWidth, objCourseHoleName.Name)
                End If


                ' Holes with no counted scores get ten blank cells, one per data column.
                If objStats.Count(nClubID, nHole) > 0 Then
                    .Write(mc_szScorecardHoleItemNoWidth, objStats.HoleLength(nClubID, nHole))
                    .Write(mc_szScorecardHoleItemNoWidth, nParNum)
                    .Write("<td {1}>{0}</td>", objStats.HoleAvg(nClubID, nHole), szToParTitle)
                    .Write(mc_szScorecardHoleItemNoWidth, objStats.Rank(nClubID, nHole))
                    .Write(mc_szScorecardHoleItemNoWidth, objStats.Eagles(nClubID, nHole))
                    .Write(mc_szScorecardHoleItemNoWidth, objStats.Birdies(nClubID, nHole))
                    .Write(mc_szScorecardHoleItemNoWidth, objStats.Pars(nClubID, nHole))
                    .Write(mc_szScorecardHoleItemNoWidth, objStats.Bogeys(nClubID, nHole))
                    .Write(mc_szScorecardHoleItemNoWidth, objStats.DoubleBogeys(nClubID, nHole))
                    .Write(mc_szScorecardHoleItemNoWidth, objStats.Others(nClubID, nHole))
                Else
                    For i As Integer = 1 To 10
                        .Write(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                    Next
                End If

                .WriteLine("</tr>")

                'After the 9th and 18th holes add the total rows
                Dim szOut As String
                Dim szBack As String

                Select Case nHole
                    Case 9
                        'Add the Front totals
                        nCount += 1

                        If nCount Mod 2 = 1 Then
                            szTitle = mc_szClassOdd
                        Else
                            szTitle = mc_szClassEven
                        End If

                        ' Yards for a nine show as a range when tees differ, e.g. 3400-3150 for a
                        ' longest sum of 3400 and a shortest of 3150, and as a single number when
                        ' the two are equal.
                        If nFront9Max = nFront9Min Then
                            szOut = nFront9Max.ToString
                        Else
                            szOut = String.Format("{0}-{1}", nFront9Max, nFront9Min)
                        End If

                        .Write("<tr align=center {0}>", szTitle)
                        .Write("<td><b>Out</b></td>")

                        'Produce counts for each statistic
                        If objStats.Front9Count(nClubID) > 0 Then
                            .Write("<td><b>{0}</b></td>", szOut)
                            .Write("<td><b>{0}</b></td>", nFront9Total)
                            .Write("<td><b>{0}</b></td>", objStats.Front9Avg(nClubID))
                            .Write("<td><b>{0}</b></td>", mc_szSpaceHolder)
                            .Write("<td><b>{0}</b></td>", objStats.Front9Eagles(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.Front9Birdies(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.Front9Pars(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.Front9Bogeys(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.Front9DoubleBogeys(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.Front9Others(nClubID))
                        Else
                            For i As Integer = 1 To 10
                                .Write(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                            Next
                        End If
                        .WriteLine("</tr>")

                    Case 18
                        'Add the Back totals
                        nCount += 1

                        If nCount Mod 2 = 1 Then
                            szTitle = mc_szClassOdd
                        Else
                            szTitle = mc_szClassEven
                        End If

                        If nBack9Max = nBack9Min Then
                            szBack = nBack9Max.ToString
                        Else
                            szBack = String.Format("{0}-{1}", nBack9Max, nBack9Min)
                        End If

                        .Write("<tr align=center {0}>", szTitle)
                        .Write("<td><b>In</b></td>")

                        'Produce counts for each statistic
                        If objStats.Back9Count(nClubID) > 0 Then
                            .Write("<td><b>{0}</b></td>", szBack)
                            .Write("<td><b>{0}</b></td>", nBack9Total)
                            .Write("<td><b>{0}</b></td>", objStats.Back9Avg(nClubID))
                            .Write("<td><b>{0}</b></td>", mc_szSpaceHolder)
                            .Write("<td><b>{0}</b></td>", objStats.Back9Eagles(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.Back9Birdies(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.Back9Pars(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.Back9Bogeys(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.Back9DoubleBogeys(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.Back9Others(nClubID))
                        Else
                            For i As Integer = 1 To 10
                                .Write(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                            Next
                        End If
                        .WriteLine("</tr>")

                        'Add the totals row
                        nBack9Max += nFront9Max
                        ' The total yards range adds the front sums to the back sums. Total par is
                        ' the running sum over all 18 holes.
                        nBack9Min += nFront9Min

                        If nBack9Max = nBack9Min Then
                            szBack = nBack9Max.ToString
                        Else
                            szBack = String.Format("{0}-{1}", nBack9Max, nBack9Min)
                        End If

                        .Write("<tr align=center {0}>", szTitle)
                        .Write("<td><b>Total</b></td>")

                        'Produce counts for each statistic
                        If objStats.TotalCount(nClubID) > 0 Then
                            .Write("<td><b>{0}</b></td>", szBack)
                            .Write("<td><b>{0}</b></td>", nTotalAll)
                            .Write("<td><b>{0}</b></td>", objStats.TotalAvg(nClubID))
                            .Write("<td><b>{0}</b></td>", mc_szSpaceHolder)
                            .Write("<td><b>{0}</b></td>", objStats.TotalEagles(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.TotalBirdies(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.TotalPars(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.TotalBogeys(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.TotalDoubleBogeys(nClubID))
                            .Write("<td><b>{0}</b></td>", objStats.TotalOthers(nClubID))
                        Else
                            For i As Integer = 1 To 10
                                .Write(mc_szScorecardHoleItemNoWidth, mc_szSpaceHolder)
                            Next
                        End If


                        .WriteLine("</tr>")

                End Select
            Next

            .WriteLine("</table>")

        End If


    End With 'objWriter

End Sub

''' <summary>
''' Writes the course statistics page. A jump table appears when there are several courses or
''' several per-round sets. Then, for each course with data, it writes an optional course heading,
''' an All Rounds table when several per-round sets exist, and one table per round set. Link targets
''' match the anchors CourseStatisticsBuildTable writes.
''' </summary>
Private Sub CourseStatisticsRunReport(ByVal objCS As TPPRealTimeReportInfo, _
                                      ByVal szOutputPath As String, _
                                      ByVal objCourses As CTournamentCourses, _
                                      ByVal objRounds As CTournamentRounds, _
                                      ByVal objStats As CRealTimeCourseStats, _
                                      ByVal objStatsRound As ArrayList, _
                                      ByVal objReportOptions As TPPRealTimeReportOptions, _
                                      ByVal objReportCSS As TPPRealTimeReportInfo, _
                                      ByVal objInclude As TPPRealTimeIncludeInfo, _
                                      ByVal szHeader As String, _
                                      ByVal bPlaySuspended As Boolean, _
                                      ByVal szPlaySuspended As String, _
                                      Optional ByVal szFilenameSuffix As String = Nothing)

    Dim bShowLinks As Boolean
    Dim szFileName As String = objCS.Filename
    Dim objWriter As New StreamWriter(Path.Combine(szOutputPath, szFileName), False)

    BuildHTMLHeader(objWriter, objReportCSS, szHeader, objInclude, objReportOptions, szOutputPath, bPlaySuspended, szPlaySuspended, False, Nothing)

    With objWriter

        ' Links are needed only when the page holds more than one table to jump between.
        bShowLinks = (objCourses.Count > 1 OrElse objStatsRound.Count > 1)

        If bShowLinks Then
            .WriteLine("<table border=1 cellpadding=2 cellspacing=1 width=100% class=TL>")
            For Each objCourse As CTournamentCourse In objCourses
                Dim nCourse As Integer = objCourse.CourseObject.CourseID
                Dim objRound As CTournamentRound
                Dim objRoundStats As CRealTimeCourseStats
                If objStats.CourseExists(nCourse) Then
                    .Write("<tr {0}>", mc_szClassHeader)
                    If objStatsRound.Count > 1 Then
                        .Write("<td align=right width=50%>")
                        .Write("<b>{0}</b>:", objCourse.CourseObject.FullName)
                        .Write("</td><td align=left width=50%>")
                        ' All Rounds links to the anchor ending in _0, matching the round ID 0
                        ' passed for the combined table.
                        .Write("<a href=""#{0}_0"">All Rounds</a>", nCourse)
                        For Each objRoundStats In objStatsRound
                            If objRoundStats.CourseExists(nCourse) Then
                                ' Each per-round set was built from a single round ID, so its
                                ' first entry names its round.
                                objRound = objRounds.Find(objRoundStats.Rounds()(0), TPPTournamentRoundFind.ID)
                                .Write(",&nbsp;")
                                .Write("<a href=""#{0}_{1}"">{2}</a>", nCourse, objRound.TournamentRoundID, RoundDescription(objRound))
                            End If
                        Next
                    Else
                        ' With a single round set, the course name itself links to that round's
                        ' table.
                        objRoundStats = objStatsRound(0)
                        objRound = objRounds.Find(objRoundStats.Rounds()(0), TPPTournamentRoundFind.ID)
                        .Write("<td align=center>")
                        .Write("<a href=""#{0}_{1}"">", nCourse, objRound.TournamentRoundID)
                        .Write(objCourse.CourseObject.FullName)
                        .Write("</a>")
                    End If
                    .Write("</td></tr>")
                End If
            Next
            .WriteLine("</table>")
        End If

        Dim bFirst As Boolean = True
        For Each objCourse As CTournamentCourse In objCourses
            If objStats.CourseExists(objCourse.CourseObject.CourseID) Then
                If objCourses.Count > 1 Then
                    .Write("<p class=RH>")
                    ' A line break separates every course heading after the first.
                    If Not bFirst Then
                        'put Blank line in front of ALL courses after the first
                        .Write("<br>")
                    End If
                    .WriteLine("{0}</p>", objCourse.CourseObject.FullName)
                End If
                If objStatsRound.Count > 1 Then
                    CourseStatisticsBuildTable(objWriter, objStats, objCourse, "All Rounds", 0, bShowLinks)
                End If

                For Each objRoundStats As CRealTimeCourseStats In objStatsRound
                    Dim objRound As CTournamentRound = objRounds.Find(objRoundStats.Rounds()(0), TPPTournamentRoundFind.ID)
                    CourseStatisticsBuildTable(objWriter, objRoundStats, objCourse, RoundDescription(objRound), objRound.TournamentRoundID, bShowLinks)
                Next
                bFirst = False
            End If
        Next

        ' Writes the closing body tag and the footer; no closing html tag follows.
        .Write("</body>")
        BuildHTMLFooter(objWriter, objInclude, szOutputPath, False)
        .Close()

    End With  'objWriter

End Sub

#End Region 'Course Statistics----------------------------------------------------------------------------------

#Region "Shared Supporting Routine-- shared between ActiveReports and HTML reports------------------------------"

''' <summary>
''' Forwards to the host's progress bar. Most builders end with a call passing Nothing and 0.
''' </summary>
Private Sub SetProgressBar(ByVal szText As String, ByVal nValue As Integer)
    Call m_objTPP.Host.SetProgressBar(szText, nValue)
End Sub

#End Region  'Shared Supporting Routine-------------------------------------------------------------------------

End Class
