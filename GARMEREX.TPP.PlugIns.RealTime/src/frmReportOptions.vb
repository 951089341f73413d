' Edits the HTML report settings of the real-time plug-in: output folder, each report's include
' mode and file name, header and footer include files, foreground and background colours for four
' row sections, report options and a send-changes-only flag. SetupDisplay copies every value from
' the parameters object into the controls, loading either the stored values or the defaults
' (Restore passes True). Save checks all controls, builds new option, colour, report and include
' objects, and writes them back with the default flag False only after every check has passed. The
' report grid is rebuilt by SetupGrid on each SetupDisplay, and each row carries its report in a
' hidden Key column that Save parses back into the report enum. The match-tree report ID is held
' in a field that links the loaded options, the match-tree dialog and Save.
Imports System.IO
Imports GARMEREX.Infrastructure
Imports GARMEREX.TPP.PlugIns.RealTime.modTPPRealTimeFunctions

Public Class frmReportOptions
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Private Class Members "
    ''' <summary>
    ''' The enum values double as grid column indexes, so their order is the on-screen column order;
    ''' SetupGrid hides Key.
    ''' </summary>
    Private Enum GARMEREXGridColumns ' the columns in the report grid
        Report = 0
        Include = 1
        Filename = 2
        Key = 3
    End Enum

    ''' <summary>
    ''' Column count handed to the grid in SetupGrid.
    ''' </summary>
    Private mc_nCols As Integer = 4
    Private Const mc_nRows As Integer = 10
    ''' <summary>
    ''' Match-tree report ID, shown in no control. It is read from ReportOptions, replaced only when
    ''' the match-tree dialog returns OK, and written back through the options that Save builds.
    ''' </summary>
    Private m_nReportID As Integer
    Private m_objTPP As TPPRealTime
    ''' <summary>
    ''' Settings object taken from the plug-in's Parameters; every read and write passes a Boolean
    ''' that picks default values (True) or stored values (False).
    ''' </summary>
    Private m_objParams As GARMEREX.TPP.Infrastructure.RealTimeSettings.CRealTimeSettings
#End Region

#Region " Constructors "
    Public Sub New(ByVal objTPP As TPPRealTime)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetupForm(objTPP)
    End Sub
#End Region

#Region " Private/Friend Methods "
    ''' <summary>
    ''' Combos must be filled before SetupDisplay, because SetupDisplay selects each one by
    ''' assigning its Value from an enum member name.
    ''' </summary>
    Private Sub SetupForm(ByVal objTPP As TPPRealTime)
        m_objTPP = objTPP
        m_objParams = m_objTPP.Parameters

        ' load the combos
        cboTeamNameDisplay.LoadFromEnum(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLTeamDisplay), True)
        cboTeamPlayerSort.LoadFromEnum(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerTeam), True)
        cboEndOfRoundSort.LoadFromEnum(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLEndOrRound), True)
        cboPlayerDetail.LoadFromEnum(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerDetail), True)
        ' Team detail uses the same enum as player detail, and Save parses it back with that same
        ' enum.
        cboTeamDetail.LoadFromEnum(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerDetail), True)
        cboPlayerName.LoadFromEnum(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerName), True)
        cboScorecards.LoadFromEnum(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLScorecards), True)

        SetupDisplay(False)
    End Sub

    ''' <summary>
    ''' Only the label text changes here; chkIncludeLocal_CheckedChanged enables or disables the
    ''' browse buttons.
    ''' </summary>
    Private Sub SetIncludeLocalMessage()
        If chkIncludeLocal.Checked Then
            lblIncludeLocalMessage.Text = "The files below must be located in the output path."
        Else
            lblIncludeLocalMessage.Text = "Please enter the location of these files on the server."
        End If
    End Sub

    ''' <summary>
    ''' bDefault True shows default settings (Restore) and False shows stored ones; nothing is
    ''' written to the settings object here. The grid is rebuilt from scratch each time, so a
    ''' restore leaves no rows from the earlier load.
    ''' </summary>
    Private Sub SetupDisplay(ByVal bDefault As Boolean)
        ' path
        lblOutputPath.Text = m_objParams.ReportPath(bDefault)

        ' setup grid first
        SetupGrid()

        ' load the grid
        Dim nRow As Integer = grdReport.Rows.Fixed
        Dim objInclude As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeIncludeInfo = Nothing
        Dim objReportInfo As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo = Nothing

        With grdReport
            ' Redraw stays off while cells are filled, so the grid does not repaint after every
            ' cell.
            .Redraw = False

            ' One grid row per report enum member, in the order Enum.GetValues returns, which is
            ' ascending underlying value.
            Dim vReports As System.Array = System.Enum.GetValues(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList))

            ' Data rows start after the fixed header row, e.g. one fixed row and N reports give N
            ' + 1 rows, with data in rows 1 to N.
            .Rows.Count = .Rows.Fixed + vReports.Length

            For Each objReport As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList In vReports
                ' The Key cell holds the enum value itself; Save and AfterEdit read it back
                ' through ToString, so it must stay in member-name form.
                .Item(nRow, GARMEREXGridColumns.Key) = objReport
                .Item(nRow, GARMEREXGridColumns.Report) = GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(objReport)

                objReportInfo = m_objParams.ReportSetup(objReport, bDefault)
                ' The Include cell holds the description text, not the enum, to match the column's
                ' DataMap; GetHTMLInclude turns the text back into the enum.
                .Item(nRow, GARMEREXGridColumns.Include) = GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(objReportInfo.Include)
                .Item(nRow, GARMEREXGridColumns.Filename) = objReportInfo.Filename

                ' if this is the match tree report - determine if we're enabling it
                If (objReport = GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.ReverseTree) Then
                    ' The match-tree button is usable only while the reverse tree report is
                    ' included; grdReport_AfterEdit keeps it in step when that cell is edited.
                    cmdMatchTree.Enabled = (objReportInfo.Include <> TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.No)
                End If

                nRow += 1
            Next

            .Redraw = True
        End With

        ' include
        objInclude = m_objParams.ReportInclude(bDefault)
        txtIncludeFooter.Text = objInclude.FooterFile
        txtIncludeHeader.Text = objInclude.HeaderFile
        ' Setting Checked raises CheckedChanged only when the value actually changes, so the
        ' message is refreshed explicitly at the end of this method.
        chkIncludeLocal.Checked = objInclude.LocalFiles

        ' color
        LoadColor(txtForeEven, txtBackEven, m_objParams.ReportSectionColors(TPP.Infrastructure.RealTimeSettings.TPPRealTimeColorSection.EvenRow, bDefault))
        LoadColor(txtForeOdd, txtBackOdd, m_objParams.ReportSectionColors(TPP.Infrastructure.RealTimeSettings.TPPRealTimeColorSection.OddRow, bDefault))
        LoadColor(txtForeHeader, txtBackHeader, m_objParams.ReportSectionColors(TPP.Infrastructure.RealTimeSettings.TPPRealTimeColorSection.HeaderRow, bDefault))
        LoadColor(txtForeTitle, txtBackTitle, m_objParams.ReportSectionColors(TPP.Infrastructure.RealTimeSettings.TPPRealTimeColorSection.TitleRow, bDefault))

        ' options
        With m_objParams.ReportOptions(bDefault)
            txtHTMLPageRefresh.Text = .RefreshRate.ToString()
            chkOnCourseCompleted.Checked = .OnCourseCompleted
            chkTeamTeeTime.Checked = .ShowTeamTeeTime
            chkPlayersOnTeam.Checked = .PlayersOnTeamReport
            ' Each combo gets the enum member name; Save reads it back with Enum.Parse, so both
            ' sides rely on member names.
            cboScorecards.Value = .Scorecards.ToString()
            chkSeparateCut.Checked = .SeparateCut
            cboEndOfRoundSort.Value = .EndOfRound.ToString()
            cboPlayerDetail.Value = .PlayerDetail.ToString()
            cboTeamDetail.Value = .TeamPlayerDetail.ToString()
            cboTeamNameDisplay.Value = .TeamDisplay.ToString()
            cboPlayerName.Value = .PlayerName.ToString()
            cboTeamPlayerSort.Value = .PlayerTeamSort.ToString()

            ' Kept in the field because no control shows it; cmdMatchTree_Click and Save both use
            ' it.
            m_nReportID = .MatchTreeReportID
        End With

        ' send changes only
        chkSendChanges.Checked = m_objParams.SendChangesOnly(bDefault)

        ' Needed even when the checkbox value did not change, since no event refreshes the message
        ' in that case.
        SetIncludeLocalMessage()
    End Sub

    ''' <summary>
    ''' Both colours of a section become hex text through HTMLColorToHex, the same form that
    ''' SetColor later reads back.
    ''' </summary>
    Private Sub LoadColor(ByVal txtFore As GARMEREX.Infrastructure.Controls.GARMEREXTextbox, ByVal txtBack As GARMEREX.Infrastructure.Controls.GARMEREXTextbox, ByVal objColor As TPP.Infrastructure.RealTimeSettings.TPPRealTimeSectionInfo)
        txtFore.Text = HTMLColorToHex(objColor.ForeColor)
        txtBack.Text = HTMLColorToHex(objColor.BackColor)
    End Sub

    ''' <summary>
    ''' Opens the colour dialog on the current hex colour and returns the choice as hex text, or
    ''' Nothing when cancelled; the button handlers change a box only on a non-empty result.
    ''' </summary>
    Private Function GetColor(ByVal szColor As String) As String
        With Me.cdColor
            .AllowFullOpen = True
            .AnyColor = True
            .FullOpen = True
            .ShowHelp = False
            .SolidColorOnly = True

            ' With an empty box the dialog keeps whatever colour it last showed; otherwise '#' is
            ' added so ColorTranslator.FromHtml reads the text as an HTML hex colour.
            If Not (szColor Is Nothing) AndAlso (szColor.Length > 0) Then
                .Color = System.Drawing.ColorTranslator.FromHtml(String.Format("#{0}", szColor))
            End If
            Select Case .ShowDialog()
                Case DialogResult.OK, DialogResult.Yes
                    Return HTMLColorToHex(.Color)
            End Select
        End With

        Return Nothing
    End Function

    ''' <summary>
    ''' Only the length is checked, e.g. "FF00" fails and "00FF00" passes; Color_KeyPress limits
    ''' what can be typed. The background is set before the foreground is checked, so on False the
    ''' object can be partly filled, and Save then stores none of the colours.
    ''' </summary>
    Private Function SetColor(ByRef objColor As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeSectionInfo, ByVal txtFore As GARMEREX.Infrastructure.Controls.GARMEREXTextbox, ByVal txtBack As GARMEREX.Infrastructure.Controls.GARMEREXTextbox) As Boolean
        If (txtBack.Text Is Nothing) OrElse (txtBack.Text.Length <> 6) Then
            Return False
        Else
            objColor.BackColor = HexToHTMLColor(txtBack.Text)
        End If

        If (txtFore.Text Is Nothing) OrElse (txtFore.Text.Length <> 6) Then
            Return False
        Else
            objColor.ForeColor = HexToHTMLColor(txtFore.Text)
        End If

        Return True
    End Function

    ''' <summary>
    ''' The folder picker starts at the current path; the label changes only on OK or Yes, and Save
    ''' checks that the folder exists.
    ''' </summary>
    Private Sub GetReportPath()
        With fdBrowse
            .Description = "Please select the location on the local computer to place HTML reports."
            .SelectedPath = Me.lblOutputPath.Text
            .ShowNewFolderButton = True

            Select Case .ShowDialog()
                Case DialogResult.OK, DialogResult.Yes
                    Me.lblOutputPath.Text = .SelectedPath
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Clears the grid down to the single header row, which drops all data rows, and then sets up
    ''' the columns by their enum index.
    ''' </summary>
    Private Sub SetupGrid()
        With grdReport
            .Redraw = False

            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            ' Drop-down buttons appear only while a cell is being edited, which shows the Include
            ' list.
            .ShowButtons = C1.Win.C1FlexGrid.ShowButtonsEnum.WhenEditing
            .Rows.Count = 1
            .Rows.Fixed = 1
            ' mc_nCols must equal the number of GARMEREXGridColumns members, or setting a column
            ' by enum index fails.
            .Cols.Count = mc_nCols

            ' setup the include lists
            Dim dcInclude As System.Collections.Specialized.ListDictionary
            Dim szText As String
            Dim objCol As C1.Win.C1FlexGrid.Column

            objCol = .Cols(GARMEREXGridColumns.Filename)
            objCol.DataType = GetType(System.String)
            objCol.Caption = "File Name"
            objCol = Nothing

            objCol = .Cols(GARMEREXGridColumns.Include)
            objCol.DataType = GetType(System.String)
            objCol.Caption = "Include"

            ' The DataMap turns the Include column into a drop-down of the three descriptions. Key
            ' and value are the same text, so the cell stores the description. ListDictionary
            ' keeps insertion order and throws on a duplicate key, so the three descriptions must
            ' differ.
            dcInclude = New System.Collections.Specialized.ListDictionary
            szText = GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush)
            dcInclude.Add(szText, szText)
            szText = GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.Build)
            dcInclude.Add(szText, szText)
            szText = GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.No)
            dcInclude.Add(szText, szText)
            objCol.DataMap = dcInclude
            objCol.Width = 110
            objCol = Nothing

            objCol = .Cols(GARMEREXGridColumns.Report)
            objCol.DataType = GetType(System.String)
            objCol.Caption = "Report Name"
            objCol.Width = 225
            objCol = Nothing

            ' Hidden from the user, but Save and grdReport_AfterEdit still read it.
            objCol = .Cols.Item(GARMEREXGridColumns.Key)
            objCol.DataType = GetType(System.String)
            objCol.Visible = False
            objCol = Nothing

            ' Fits the file name column to the grid; grdReports_Resize repeats this whenever the
            ' grid changes size.
            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdReport, GARMEREXGridColumns.Filename)

            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' When the current cell changes, the editor opens at once for the File Name column only;
    ''' Include cells open through the drop-down, and BeforeEdit blocks all other columns.
    ''' </summary>
    Private Sub StartEditing()

        Dim nGarmerexRow As GARMEREXGridColumns

        With grdReport

            ' Header rows and positions outside the data rows are skipped.
            If (.Row >= .Rows.Fixed) AndAlso (.Row < .Rows.Count) Then

                ' current col
                nGarmerexRow = CType(.Col, GARMEREXGridColumns)
                If (nGarmerexRow = GARMEREXGridColumns.Filename) Then
                    .StartEditing(.Row, .Col)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns only a file name, never a folder, because Save looks for include files in the output
    ''' path. A name that Path.GetFileName rejects is dropped, and the dialog opens with no file
    ''' name.
    ''' </summary>
    Private Function GetIncludeFile(ByVal szFile As String) As String
        Try
            szFile = Path.GetFileName(szFile)
        Catch
            szFile = Nothing
        End Try

        With fdOpen
            .AddExtension = True
            .CheckFileExists = True
            .CheckPathExists = True
            .DefaultExt = "INC"
            .DereferenceLinks = True
            .FileName = szFile
            .Filter = "Include Files (*.inc)|*.inc|HTML Files (*.htm;*.html)|*.htm;*.html|All Files (*.*)|*.*"
            .FilterIndex = 1
            ' Browsing starts in the output folder, where Save expects local include files to be.
            .InitialDirectory = lblOutputPath.Text
            .Multiselect = False
            .ShowReadOnly = False
            .Title = "Select Include File"
            .ValidateNames = True

            Select Case .ShowDialog()
                Case DialogResult.OK, DialogResult.Yes
                    szFile = .FileName
                    ' The folder part is removed, so a file picked outside the output folder will
                    ' fail Save's existence check when local files is on.
                    Return Path.GetFileName(szFile)
            End Select
        End With

        Return Nothing
    End Function

    ''' <summary>
    ''' Checks run in this order: output folder, include files (local only), colours, then report
    ''' file names. The first failure shows a message and returns False before anything is written.
    ''' Returns True once every value has been stored.
    ''' </summary>
    Private Function Save() As Boolean
        Dim objColor As New GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeSectionInfo
        Dim objColorH As New GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeSectionInfo
        Dim objColorO As New GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeSectionInfo
        Dim objColorT As New GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeSectionInfo

        ' validations
        With Me.lblOutputPath
            ' The folder must exist on this computer at save time, not just be non-empty.
            If (.Text.Length = 0) OrElse (Directory.Exists(.Text) = False) Then
                MessageBox.Show("Please select an output location and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End With

        ' Include names are checked against the output folder only for local files; for server
        ' files any text is accepted. An empty header or footer passes in both cases.
        If (chkIncludeLocal.Checked) Then
            If (Not (txtIncludeHeader.Text Is Nothing)) AndAlso (txtIncludeHeader.Text.Length > 0) AndAlso (File.Exists(Path.Combine(lblOutputPath.Text, txtIncludeHeader.Text)) = False) Then
                MessageBox.Show("Please make sure the header file selected exists in the output path and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            If (Not (txtIncludeFooter.Text Is Nothing)) AndAlso (txtIncludeFooter.Text.Length > 0) AndAlso (File.Exists(Path.Combine(lblOutputPath.Text, txtIncludeFooter.Text)) = False) Then
                MessageBox.Show("Please make sure the footer file selected exists in the output path and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If

        ' options
        Dim objOptions As New GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportOptions
        With objOptions
            ' An empty refresh box is saved as 0.
            If (txtHTMLPageRefresh.Text Is Nothing) OrElse (txtHTMLPageRefresh.Text.Length = 0) Then
                .RefreshRate = 0
            Else
                .RefreshRate = Convert.ToInt32(txtHTMLPageRefresh.Text)
            End If
            .OnCourseCompleted = chkOnCourseCompleted.Checked
            .ShowTeamTeeTime = chkTeamTeeTime.Checked
            ' Each combo's Value is parsed back by enum member name, matching how SetupDisplay
            ' selected it.
            .Scorecards = CType([Enum].Parse(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLScorecards), cboScorecards.Value), GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLScorecards)
            .SeparateCut = chkSeparateCut.Checked
            .PlayersOnTeamReport = chkPlayersOnTeam.Checked
            .EndOfRound = CType([Enum].Parse(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLEndOrRound), cboEndOfRoundSort.Value), GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLEndOrRound)
            .PlayerDetail = CType([Enum].Parse(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerDetail), cboPlayerDetail.Value), GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerDetail)
            .TeamPlayerDetail = CType([Enum].Parse(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerDetail), cboTeamDetail.Value), GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerDetail)
            .PlayerTeamSort = CType([Enum].Parse(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerTeam), cboTeamPlayerSort.Value), GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerTeam)
            .TeamDisplay = CType([Enum].Parse(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLTeamDisplay), cboTeamNameDisplay.Value), GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLTeamDisplay)
            .PlayerName = CType([Enum].Parse(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerName), cboPlayerName.Value), GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerName)
            ' Either the ID loaded with the options or one picked in the match-tree dialog since
            ' then.
            .MatchTreeReportID = m_nReportID
        End With

        ' colors
        If (SetColor(objColor, txtForeEven, txtBackEven) = False) Then
            MessageBox.Show("Please enter valid colors for the even row foreground and background color and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        If (SetColor(objColorO, txtForeOdd, txtBackOdd) = False) Then
            MessageBox.Show("Please enter valid colors for the odd row foreground and background color and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        If (SetColor(objColorH, txtForeHeader, txtBackHeader) = False) Then
            MessageBox.Show("Please enter valid colors for the header foreground and background color and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        If (SetColor(objColorT, txtForeTitle, txtBackTitle) = False) Then
            MessageBox.Show("Please enter valid colors for the title foreground and background color and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' report list
        With grdReport
            Dim nRow As Integer
            Dim szFile As String
            Dim objReport As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList

            ' Validation-only pass: nothing is stored until every row has passed.
            For nRow = .Rows.Fixed To .Rows.Count - 1
                Dim objHTMLInclude As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude = GetHTMLInclude(nRow)
                szFile = Convert.ToString(.Item(nRow, GARMEREXGridColumns.Filename))
                ' The hidden Key cell gives the report enum back by member name.
                objReport = CType([Enum].Parse(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList), .Item(nRow, GARMEREXGridColumns.Key).ToString()), GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList)

                ' A file name is required for every report not set to No. The stylesheet (TPPRealTime) row
                ' always needs one, whatever its Include setting.
                If (objHTMLInclude <> TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.No) OrElse (objReport = TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.TPPRealTime) Then
                    If (szFile Is Nothing) OrElse (szFile.Trim().Length = 0) Then
                        MessageBox.Show(String.Format("Please enter a file name for {0} and try again.", .Item(nRow, GARMEREXGridColumns.Report)), m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return False
                    End If
                End If
            Next
        End With

        ' made it here - save it!
        m_objParams.ReportSectionColors(TPP.Infrastructure.RealTimeSettings.TPPRealTimeColorSection.EvenRow, False) = objColor
        m_objParams.ReportSectionColors(TPP.Infrastructure.RealTimeSettings.TPPRealTimeColorSection.OddRow, False) = objColorO
        m_objParams.ReportSectionColors(TPP.Infrastructure.RealTimeSettings.TPPRealTimeColorSection.HeaderRow, False) = objColorH
        m_objParams.ReportSectionColors(TPP.Infrastructure.RealTimeSettings.TPPRealTimeColorSection.TitleRow, False) = objColorT

        ' options
        m_objParams.ReportOptions(False) = objOptions
        m_objParams.SendChangesOnly(False) = chkSendChanges.Checked

        ' path
        m_objParams.ReportPath(False) = lblOutputPath.Text
        With grdReport
            Dim nRow As Integer
            Dim objReportInfo As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportInfo = Nothing
            Dim objReport As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList

            ' Second pass over the rows: each row's include mode and file name are stored under
            ' the report parsed from its Key cell. Include and Filename are set again on every row
            ' before the assignment.
            For nRow = .Rows.Fixed To .Rows.Count - 1
                objReportInfo.Include = GetHTMLInclude(nRow)
                objReportInfo.Filename = Convert.ToString(.Item(nRow, GARMEREXGridColumns.Filename))
                objReport = CType([Enum].Parse(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList), .Item(nRow, GARMEREXGridColumns.Key).ToString()), GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList)
                m_objParams.ReportSetup(objReport, False) = objReportInfo
            Next
        End With

        ' includes
        Dim objInclude As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeIncludeInfo
        ' Names are saved exactly as typed, together with the local-files flag that decides how
        ' Save checks them.
        objInclude.FooterFile = txtIncludeFooter.Text
        objInclude.HeaderFile = txtIncludeHeader.Text
        objInclude.LocalFiles = chkIncludeLocal.Checked
        m_objParams.ReportInclude(False) = objInclude

        Return True
    End Function

    ''' <summary>
    ''' Matches the cell text against each member's description, ignoring case. Text that matches
    ''' nothing falls back to BuildPush rather than failing.
    ''' </summary>
    Private Function GetHTMLInclude(ByVal nRow As Integer) As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude
        With Me.grdReport
            ' The cell text is the description chosen from the Include DataMap.
            Dim szInclude As String = .Item(nRow, GARMEREXGridColumns.Include).ToString()
            Dim objType As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude
            For Each objType In System.Enum.GetValues(GetType(GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude))
                If String.Compare(GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(objType), szInclude, True) = 0 Then
                    Return objType
                End If
            Next
        End With

        Return GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.BuildPush
    End Function
#End Region

#Region " Event Handlers "
    Private Sub cmdForeOdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdForeOdd.Click
        Dim szColor As String = Me.GetColor(txtForeOdd.Text)
        If Not (szColor Is Nothing) AndAlso (szColor.Length > 0) Then
            txtForeOdd.Text = szColor
        End If
    End Sub

    Private Sub cmdForeHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdForeHeader.Click
        Dim szColor As String = Me.GetColor(txtForeHeader.Text)
        If Not (szColor Is Nothing) AndAlso (szColor.Length > 0) Then
            txtForeHeader.Text = szColor
        End If
    End Sub

    Private Sub cmdForeEven_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdForeEven.Click
        Dim szColor As String = Me.GetColor(txtForeEven.Text)
        If Not (szColor Is Nothing) AndAlso (szColor.Length > 0) Then
            txtForeEven.Text = szColor
        End If
    End Sub

    Private Sub cmdForeTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdForeTitle.Click
        Dim szColor As String = Me.GetColor(txtForeTitle.Text)
        If Not (szColor Is Nothing) AndAlso (szColor.Length > 0) Then
            txtForeTitle.Text = szColor
        End If
    End Sub

    Private Sub cmdBackOdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBackOdd.Click
        Dim szColor As String = Me.GetColor(txtBackOdd.Text)
        If Not (szColor Is Nothing) AndAlso (szColor.Length > 0) Then
            txtBackOdd.Text = szColor
        End If
    End Sub

    Private Sub cmdBackHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBackHeader.Click
        Dim szColor As String = Me.GetColor(txtBackHeader.Text)
        If Not (szColor Is Nothing) AndAlso (szColor.Length > 0) Then
            txtBackHeader.Text = szColor
        End If
    End Sub

    Private Sub cmdBackEven_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBackEven.Click
        Dim szColor As String = Me.GetColor(txtBackEven.Text)
        If Not (szColor Is Nothing) AndAlso (szColor.Length > 0) Then
            txtBackEven.Text = szColor
        End If
    End Sub

    Private Sub cmdBackTitle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBackTitle.Click
        Dim szColor As String = Me.GetColor(txtBackTitle.Text)
        If Not (szColor Is Nothing) AndAlso (szColor.Length > 0) Then
            txtBackTitle.Text = szColor
        End If
    End Sub

#Region " Grid Related Events "
    Private Sub grdReport_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdReport.RowColChange
        ' Moving onto a File Name cell opens its editor straight away.
        StartEditing()
    End Sub

    ''' <summary>
    ''' Only the Include and File Name columns can be edited; Report and the hidden Key column are
    ''' blocked.
    ''' </summary>
    Private Sub grdReport_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdReport.BeforeEdit
        Select Case e.Col
            Case GARMEREXGridColumns.Include, GARMEREXGridColumns.Filename
                Return
            Case Else
                e.Cancel = True
        End Select
    End Sub

    ''' <summary>
    ''' Refits the file name column after each size change.
    ''' </summary>
    Private Sub grdReports_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdReport.Resize
        GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdReport, GARMEREXGridColumns.Filename)
    End Sub

#End Region

    ''' <summary>
    ''' Closes without calling Save, so the settings object keeps its previous values.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The form stays open when Save fails, so the user can correct the field named in the message.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Save() Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Lets through digits, uppercase A to F and control characters such as Backspace; every other
    ''' key, lowercase a to f included, is dropped, so typed hex is uppercase.
    ''' </summary>
    Private Sub Color_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtForeEven.KeyPress, txtForeHeader.KeyPress, txtForeOdd.KeyPress, txtForeTitle.KeyPress, txtBackEven.KeyPress, txtBackHeader.KeyPress, txtBackOdd.KeyPress, txtBackTitle.KeyPress
        Select Case e.KeyChar
            Case "0"c To "9"c, "A"c To "F"c
                e.Handled = False
            Case Else
                e.Handled = Not (Char.IsControl(e.KeyChar))
        End Select
    End Sub

    ''' <summary>
    ''' Only fills the controls with defaults; nothing is stored until OK and a successful Save.
    ''' </summary>
    Private Sub cmdRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRestore.Click
        Me.SetupDisplay(True)
    End Sub

    Private Sub cmdOutputPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOutputPath.Click
        GetReportPath()
    End Sub

    ''' <summary>
    ''' The header and footer browse buttons work only for local files, which Save checks in the
    ''' output folder; server locations are typed by hand.
    ''' </summary>
    Private Sub chkIncludeLocal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIncludeLocal.CheckedChanged
        cmdIncludeHeader.Enabled = chkIncludeLocal.Checked
        cmdIncludeFooter.Enabled = chkIncludeLocal.Checked

        SetIncludeLocalMessage()
    End Sub

    Private Sub cmdIncludeFooter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdIncludeFooter.Click
        Dim szFile As String

        szFile = Me.GetIncludeFile(txtIncludeFooter.Text)
        ' A cancelled dialog returns Nothing, which leaves the text box as it was.
        If Not (szFile Is Nothing) AndAlso (szFile.Length > 0) Then
            txtIncludeFooter.Text = szFile
        End If
    End Sub

    Private Sub cmdIncludeHeader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdIncludeHeader.Click
        Dim szFile As String

        szFile = Me.GetIncludeFile(txtIncludeHeader.Text)
        If Not (szFile Is Nothing) AndAlso (szFile.Length > 0) Then
            txtIncludeHeader.Text = szFile
        End If
    End Sub

    ''' <summary>
    ''' After the Include cell of the reverse tree row is edited, the match-tree button is enabled
    ''' or disabled. The row is found by comparing its Key text with the member name, ignoring case.
    ''' </summary>
    Private Sub grdReport_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdReport.AfterEdit
        With grdReport
            If e.Col = GARMEREXGridColumns.Include Then
                Dim objReportInfo As Object = .Item(e.Row, GARMEREXGridColumns.Key)
                Dim objInclude As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude

                If Not (objReportInfo Is Nothing) AndAlso (String.Compare(objReportInfo.ToString(), TPP.Infrastructure.RealTimeSettings.TPPRealTimeReportList.ReverseTree.ToString(), True) = 0) Then
                    objInclude = GetHTMLInclude(e.Row)
                    cmdMatchTree.Enabled = (objInclude <> TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLInclude.No)
                End If
            End If
        End With
    End Sub

    Private Sub cmdMatchTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMatchTree.Click
        ' The dialog gets whether a team group is set (ID above 0) and the current report ID; the
        ' field changes only on OK, and Save stores it.
        Dim frmM As New frmMatchTreeSelection(Me.m_objTPP, (m_objTPP.Parameters.TeamGroupID > 0), Me.m_nReportID)
        If (GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmM, False, Nothing) = DialogResult.OK) Then
            m_nReportID = frmM.ReportID
        End If

        frmM.Dispose()
        frmM.Close()
        frmM = Nothing
    End Sub
#End Region

End Class
