' Lists a tournament's gift certificates in a grid and lets the user delete them, add or edit them
' one at a time, generate them in bulk from a distribution run, and toggle their redeemed flag; it
' also serves as report criteria for a gift certificate report. The collection m_objGCList, taken
' from the prize engine, is the one list behind the grid. Each row keeps its certificate's ID in a
' hidden column, and every row-based lookup goes from row to ID to the collection's Find.
' Construction must run SetupGrid before PopulateGrid, because rows are written by enum-indexed
' column. The preference, filter and validation overrides act only when the form was built with
' bReport set.
Option Explicit On
Option Strict On

Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer

Public Class frmGiftCertificate
    Inherits Reports.frmReportCriteria

#Region "Declarations"
#Region "Enum"
    ''' <summary>
    ''' Column layout of grdGC, where each member's value is its column index. ID is column 0, which
    ''' DeleteGC's FindRow search depends on, and Redeemed is the only column SetupGrid makes
    ''' editable.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        ID
        Number
        Prize
        PrizeDisplay
        Player
        DateIssued
        DateExpired
        Redeemed
        Tournament
    End Enum
#End Region

    Private m_objTPP As TPPMerchandise
    ''' <summary>
    ''' The prize engine's certificate collection, also passed to frmGiftCertificateAddManual and
    ''' filled by CreateIndividualGC. Adds and removes go through it, and the grid is kept in step
    ''' with it by hand.
    ''' </summary>
    Private m_objGCList As CGiftCertificates
    ''' <summary>
    ''' True when the form serves as report criteria. It decides whether the OK button and options
    ''' panel show, which border the form gets, and whether most report overrides do anything.
    ''' </summary>
    Private m_bReport As Boolean
    ''' <summary>
    ''' Report handed to the public SetupForm override, used only as the preferences key in
    ''' LoadPreferences and SavePreferences.
    ''' </summary>
    Private m_objReport As CReport

#Region "Constants"
    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members, or SetupGrid and PopulateGridRow
    ''' address columns that do not exist.
    ''' </summary>
    Private Const mc_nCols As Integer = 9
    Private Const mc_szProgressBuildGC As String = "Building Gift Certificates"
    ''' <summary>
    ''' Digit count placed in txtNumber at startup and sent as nNumberDigits whenever digit
    ''' formatting is off.
    ''' </summary>
    Private Const mc_nDefaultDigits As Integer = 6
#End Region
#End Region

#Region "Implements"

#End Region

#Region "Class Methods"
    Public Sub New(ByVal objTPP As TPPMerchandise, ByVal bReport As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetupForm(objTPP, bReport)
    End Sub

    ''' <summary>
    ''' Stores the plugin objects, builds and fills the grid, then shapes the form for its mode,
    ''' showing the wait cursor for the whole setup. Report mode shows OK and the options panel with
    ''' a fixed dialog border, while list mode hides them, renames the group box and allows
    ''' resizing.
    ''' </summary>
    Private Overloads Sub SetupForm(ByVal objTPP As TPPMerchandise, ByVal bReport As Boolean)
        modTPPMerchandise.SetWaitCursor(True)
        m_bReport = bReport
        m_objTPP = objTPP
        m_objGCList = objTPP.TPPPrizeEngine.GiftCertificates
        '  setup form for reporting
        cmdOK.Visible = bReport
        Me.FormSizeChanged(Me, Nothing)
        '  populate the grid
        SetupGrid()
        PopulateGrid()
        '  set various items for reporting purposes
        pnlOptions.Visible = bReport
        If Not bReport Then
            grpGC.Text = "Issued Gift Certificates"
        End If
        chkFormat.Checked = True
        txtNumber.Text = mc_nDefaultDigits.ToString
        If bReport Then
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Else
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        End If
        modTPPMerchandise.SetWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Sorts the shared collection, sizes the grid to one row per certificate below the fixed
    ''' header, and fills the rows in collection order. With one fixed row and five certificates the
    ''' grid gets six rows, and data lands in rows 1 to 5. Redraw is suspended so the grid is not
    ''' repainted per row.
    ''' </summary>
    Private Sub PopulateGrid()
        Dim nRow As Integer
        Dim objGC As CGiftCertificate
        Dim objGrid As C1.Win.C1FlexGrid.C1FlexGrid = grdGC

        m_objGCList.Sort(New CGiftCertificatesSort)
        objGrid.Redraw = False
        objGrid.Rows.Count = objGrid.Rows.Fixed + m_objGCList.Count
        nRow = objGrid.Rows.Fixed
        For Each objGC In m_objGCList
            PopulateGridRow(nRow, objGC)
            nRow += 1
        Next
        objGrid.AutoSizeRows()
        objGrid.Redraw = True
        objGrid = Nothing
    End Sub

    ''' <summary>
    ''' Copies one certificate into a row that must already exist. The hidden ID column is what
    ''' later lookups use to get back to the certificate.
    ''' </summary>
    Private Sub PopulateGridRow(ByVal nRow As Integer, ByVal objGC As CGiftCertificate)
        Dim objRow As C1.Win.C1FlexGrid.Row = grdGC.Rows(nRow)
        With objRow
            .Item(GARMEREXGridColumns.ID) = objGC.GiftCertificateID
            .Item(GARMEREXGridColumns.Number) = objGC.Number
            .Item(GARMEREXGridColumns.Player) = CPlayer.BuildNameFull(objGC.Prefix, objGC.FirstName, objGC.MiddleName, objGC.LastName, objGC.Suffix)
            .Item(GARMEREXGridColumns.Prize) = objGC.PrizeValue
            .Item(GARMEREXGridColumns.PrizeDisplay) = objGC.PrizeValueDisplay
            .Item(GARMEREXGridColumns.Tournament) = objGC.Tournament
            .Item(GARMEREXGridColumns.Redeemed) = objGC.Redeemed

            ' A date equal to 1/1/1900 is shown as an empty cell instead of that date.
            If objGC.DateIssued = #1/1/1900# Then
                .Item(GARMEREXGridColumns.DateIssued) = Nothing
            Else
                .Item(GARMEREXGridColumns.DateIssued) = objGC.DateIssued
            End If
            If objGC.DateExpired = #1/1/1900# Then
                .Item(GARMEREXGridColumns.DateExpired) = Nothing
            Else
                .Item(GARMEREXGridColumns.DateExpired) = objGC.DateExpired
            End If
        End With
    End Sub

    ''' <summary>
    ''' Configures grid behaviour and resets the grid to just the header row, with mc_nCols columns
    ''' and no fixed column, then types each column. ID and Prize are hidden. Redeemed alone is
    ''' editable, which grdGC_AfterEdit relies on to persist changes. Player gets no fixed width and
    ''' is sized by SizeOneColumn instead.
    ''' </summary>
    Private Sub SetupGrid()
        Dim objGrid As C1.Win.C1FlexGrid.C1FlexGrid = grdGC
        Dim objCellStyle As C1.Win.C1FlexGrid.CellStyle

        objGrid.Redraw = False
        objGrid.ExtendLastCol = True
        objGrid.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
        objGrid.AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
        objGrid.AllowEditing = True
        objGrid.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        objGrid.AllowDrop = False
        objGrid.AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
        objGrid.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
        objGrid.AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
        objGrid.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.Free
        objGrid.HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
        objGrid.AutoResize = True
        objCellStyle = objGrid.Styles.Focus
        objCellStyle.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
        objCellStyle.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)
        objCellStyle = Nothing
        objGrid.Rows.Fixed = 1
        objGrid.Rows.Count = 1
        objGrid.Cols.Count = mc_nCols
        objGrid.Cols.Fixed = 0
        With objGrid
            With .Cols(GARMEREXGridColumns.ID)
                .DataType = GetType(System.Int32)
                .Visible = False
                .AllowEditing = False
            End With
            With .Cols(GARMEREXGridColumns.Player)
                .DataType = GetType(System.String)
                .Caption = "Player"
                .AllowEditing = False
            End With
            With .Cols(GARMEREXGridColumns.Number)
                .DataType = GetType(System.Int32)
                .Caption = "Number"
                .Width = 70
                .AllowEditing = False
            End With
            With .Cols(GARMEREXGridColumns.PrizeDisplay)
                .DataType = GetType(System.String)
                .Caption = "Award"
                .Width = 100
                .AllowEditing = False
            End With
            With .Cols(GARMEREXGridColumns.Prize)
                .DataType = GetType(System.Decimal)
                .Visible = False
                .AllowEditing = False
            End With
            With .Cols(GARMEREXGridColumns.Redeemed)
                .DataType = GetType(System.Boolean)
                .Caption = "Used?"
                .Width = 40
                .AllowEditing = True
            End With
            With .Cols(GARMEREXGridColumns.DateIssued)
                .DataType = GetType(System.DateTime)
                .Format = "d"
                .Caption = "Issued"
                .Width = 80
                .AllowEditing = False
            End With
            With .Cols(GARMEREXGridColumns.DateExpired)
                .DataType = GetType(System.DateTime)
                .Format = "d"
                .Caption = "Expired"
                .Width = 80
                .AllowEditing = False
            End With
            With .Cols(GARMEREXGridColumns.Tournament)
                .DataType = GetType(System.String)
                .Caption = "Tournament"
                .Width = 150
                .AllowEditing = False
            End With
        End With
        SizeOneColumn(grdGC, GARMEREXGridColumns.Player)
        objGrid.Redraw = True
        objGrid = Nothing
    End Sub


    ''' <summary>
    ''' Reads the Redeemed checkbox value for a data row. A row outside the data range reaches the
    ''' end with no Return and yields False, the Boolean default.
    ''' </summary>
    Private Function GetRedeemed(ByVal nRow As Integer) As Boolean
        With grdGC
            If nRow >= .Rows.Fixed AndAlso nRow < .Rows.Count Then
                Return CBool(.Item(nRow, GARMEREXGridColumns.Redeemed))
            End If
        End With
    End Function

    ''' <summary>
    ''' Maps a grid row to a certificate ID through the hidden ID column, returning -1 for the
    ''' header row or any index past the end.
    ''' </summary>
    Private Function GetGCID(ByVal nRow As Integer) As Integer
        If nRow >= grdGC.Rows.Fixed AndAlso nRow < grdGC.Rows.Count Then
            Return CInt(grdGC.Item(nRow, GARMEREXGridColumns.ID))
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Row-to-certificate lookup used by edit, delete and redeem handling. The result comes from
    ''' the shared collection's Find, not from the grid cells.
    ''' </summary>
    Private Function GetGC(ByVal nRow As Integer) As CGiftCertificate
        Return m_objGCList.Find(GetGCID(nRow))
    End Function

    ''' <summary>
    ''' Collects the certificates behind every selected row, skipping rows whose ID the collection
    ''' can't resolve. The result may therefore be shorter than the selection, or empty.
    ''' </summary>
    Private Function GetSelectedGCs() As ArrayList
        Dim objRows As C1.Win.C1FlexGrid.RowCollection = grdGC.Rows.Selected
        Dim objGCList As New ArrayList
        Dim objGC As CGiftCertificate
        Dim objRow As C1.Win.C1FlexGrid.Row
        For Each objRow In objRows
            objGC = GetGC(objRow.Index)
            If objGC IsNot Nothing Then
                objGCList.Add(objGC)
            End If
        Next
        Return objGCList
    End Function

    ''' <summary>
    ''' Deletes the selected certificates after a confirmation worded in the singular or plural by
    ''' count. Each certificate's row is looked up again by its ID in column 0 on every pass,
    ''' because each row removal shifts the indexes of the rows below it, so stored row numbers
    ''' would go stale.
    ''' </summary>
    Private Sub DeleteGC()
        Dim objGCs As ArrayList = GetSelectedGCs()
        Dim objPrompt As System.Text.StringBuilder
        Dim nID As Integer, nRow As Integer
        Dim objGC As CGiftCertificate

        If objGCs.Count = 0 Then
            MessageBox.Show("Please select one or more Gift Certificates and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        objPrompt = New System.Text.StringBuilder
        objPrompt.Append("Would you like to delete the selected Gift Certificate")
        If objGCs.Count > 1 Then
            objPrompt.Append("s")
        End If
        objPrompt.Append("?")
        If MessageBox.Show(objPrompt.ToString, m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Exit Sub
        End If

        '  get rid of the gift certificates that need deleted
        modTPPMerchandise.SetWaitCursor(True)
        pnlButtons.Enabled = False
        For Each objGC In objGCs
            nID = objGC.GiftCertificateID
            nRow = grdGC.FindRow(nID, grdGC.Rows.Fixed, 0, False)
            ' The certificate leaves the shared collection and the grid together, keeping the two
            ' in step.
            m_objGCList.Remove(nID)
            grdGC.Rows.Remove(nRow)
        Next
        pnlButtons.Enabled = True
        modTPPMerchandise.SetWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Opens frmGiftCertificateAddManual to add a certificate (objGC is Nothing) or edit one, then
    ''' mirrors the result into the grid. When adding while a row is current, the user may use that
    ''' row's certificate as a template: Yes keeps it, No clears it, and Cancel skips the dialog
    ''' altogether.
    ''' </summary>
    Private Sub AddEditGC(ByVal objGC As CGiftCertificate)
        Dim objGCTemplate As CGiftCertificate
        Dim bUseTemplate As Boolean = True
        pnlButtons.Enabled = False
        ' objGCTemplate stays Nothing when editing, so the template prompt appears only for adds.
        If objGC Is Nothing Then
            objGCTemplate = GetGC(grdGC.Row)
        End If

        '  use the selected GC as a template if adding manually and a record is selected
        If objGCTemplate IsNot Nothing Then
            Select Case MessageBox.Show("Would you like to use the selected gift certificate as a template?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    ' use CGC but continue
                Case DialogResult.No
                    objGCTemplate = Nothing 'continue
                Case DialogResult.Cancel
                    bUseTemplate = False 'cancelled
            End Select
        End If
        If bUseTemplate Then
            Dim objAddManual As New frmGiftCertificateAddManual(m_objTPP, m_objGCList, objGC, objGCTemplate)
            ' Only an OK result changes the grid; on any other result the dialog is still closed
            ' and disposed below.
            Dim bOK As Boolean = (SetupModalDialog(objAddManual, False, Me) = DialogResult.OK)
            Application.DoEvents()

            If bOK Then
                '  pretend like a new certificate was created
                With grdGC
                    .Redraw = False
                    ' A new certificate gets a new last row, which becomes the only selected row
                    ' and the cursor row. An edit rewrites the cursor row, the same row that
                    ' cmdEdit_Click and the double-click handler took the certificate from.
                    If objGC Is Nothing Then
                        .Rows.Count += 1
                        PopulateGridRow(.Rows.Count - 1, objAddManual.GiftCertificate)
                        SelectAll(grdGC, False)
                        .Rows(.Rows.Count - 1).Selected = True
                        .Row = .Rows.Count - 1
                    Else
                        PopulateGridRow(.Row, objAddManual.GiftCertificate)
                    End If
                    .AutoSizeRows()
                    .Redraw = True
                End With

            End If
            objAddManual.Close()
            objAddManual.Dispose()
            objAddManual = Nothing

        End If

        pnlButtons.Enabled = True
    End Sub

    ''' <summary>
    ''' Adds one certificate for a player to the shared collection, with score, prize, name, club,
    ''' address and tournament details. nNumber is ByRef, so a run of calls numbers certificates
    ''' consecutively: starting at 100, three calls create 100, 101 and 102 and leave 103 for the
    ''' caller. A number of zero or less is passed through unchanged on every call.
    ''' </summary>
    Private Function CreateIndividualGC(ByVal objPlayer As CTournamentPlayer, ByRef nNumber As Integer, ByVal dtScore As DataTable, ByVal nScoreID As Integer, ByVal drMerchandise As DataRow, ByVal dtIssued As DateTime, ByVal dtExpired As DateTime, Optional ByVal szTeamName As String = Nothing, Optional ByVal szFlightName As String = Nothing) As CGiftCertificate
        Dim nScore As Integer, dsRow As DataRow, szScore As String
        Dim objAddress As CAddress = objPlayer.Player.Address
        Dim szCity As String, szState As String
        Dim objGC As CGiftCertificate
        ' Without an address, city and state stay Nothing.
        If objAddress IsNot Nothing Then
            szCity = objAddress.City
            szState = objAddress.State
        End If
        ' Rows.Find searches the scoring table's primary key using the prize's parent ID. With no
        ' matching row, the certificate gets score 0 and no score text.
        dsRow = dtScore.Rows.Find(nScoreID)
        If dsRow Is Nothing Then
            nScore = 0
            szScore = Nothing
        Else
            nScore = CInt(dsRow.Item("SubTotal"))
            szScore = dsRow.Item("SubTotalDisplay").ToString
        End If
        objGC = m_objGCList.Add(nNumber, nScore, CDec(drMerchandise("Prize")), dtIssued, dtExpired, False, _
                                objPlayer.LastName, objPlayer.FirstName, objPlayer.MiddleName, objPlayer.Prefix, _
                                objPlayer.Suffix, szScore, drMerchandise("PrizeDisplay").ToString, m_objTPP.Tournament.Name, _
                                szTeamName, szFlightName, Nothing, objPlayer.ClubName, szCity, szState, Nothing, Nothing)

        '  increment and reset the number if need be
        If nNumber > 0 Then nNumber += 1

        Return objGC
    End Function

    ''' <summary>
    ''' Creates certificates in bulk: the user picks options in frmDistributionRun, then each prize
    ''' row flagged GC yields certificates, one per player for individual prizes or one per team
    ''' member for team prizes. New certificates go straight into the shared collection, then are
    ''' appended to the grid as one batch and selected. Progress runs from 10 to 100 across the
    ''' prize rows.
    ''' </summary>
    Private Sub CreateGC()
        Dim bCreate As Boolean, objDistributionRun As frmDistributionRun
        Dim bOK As Boolean, bIndividual As Boolean
        Dim objDS As DataSet, dtIssued As Date
        Dim dtExpired As Date, dtGross As DataTable
        Dim dtNet As DataTable, dtPrizes As DataTable
        Dim nPrizeCount As Integer
        Dim nNumber As Integer
        Dim nProgress As Integer
        Dim nTotalRows As Integer
        Dim objListGC As ArrayList
        Dim objFlights As CFlightGroup, objTeams As CTeamGroup
        Dim objFlightsItems As CFlights = Nothing, objTeamsItems As CTeams = Nothing
        Dim objPlayers As CTournamentPlayers
        Dim bGetCertificate As Boolean
        Dim drPrize As DataRow, objTeam As CTeam, objFlight As CFlight
        Dim bGross As Boolean, dtScore As DataTable
        Dim nParentID As Integer, szFlightName As String
        Dim szScoreType As String
        Dim objTournamentPlayer As CTournamentPlayer, objMembers As CTeamMembers
        Dim objMember As CTeamMember, objNewGC As CGiftCertificate
        Dim objGC As CGiftCertificate

        Try
            pnlButtons.Enabled = False
            objDistributionRun = New frmDistributionRun(m_objTPP, False)
            bOK = (SetupModalDialog(objDistributionRun, False, Me) = DialogResult.OK)
            Application.DoEvents()
            If bOK Then
                bCreate = True
                SetWaitCursor(True)
                m_objTPP.SetProgressBar(mc_szProgressBuildGC, 0)
                objDS = objDistributionRun.Data
                objTeams = objDistributionRun.TeamGroup
                objFlights = objDistributionRun.FlightGroup

                ' No team group from the dialog means the run is for individual players, which
                ' also selects the PlayerPrize table and the non-team scoring tables.
                bIndividual = objTeams Is Nothing
                nNumber = objDistributionRun.GCStartingNumber
                dtIssued = objDistributionRun.GCIssueDate
                dtExpired = objDistributionRun.GCExpireDate
                ' Gross and net scoring tables are both built up front, and each prize row picks
                ' one by its ScoreType.
                dtGross = GetScoringDataTable(objDS, True, True, Not bIndividual)
                dtNet = GetScoringDataTable(objDS, True, False, Not bIndividual)
                If bIndividual Then
                    objPlayers = m_objTPP.Tournament.Players
                    dtPrizes = objDS.Tables("PlayerPrize")
                Else
                    objTeamsItems = objTeams.Teams
                    dtPrizes = objDS.Tables("TeamPrize")
                End If
                If objFlights IsNot Nothing Then
                    objFlightsItems = objFlights.Flights
                End If
                m_objTPP.SetProgressBar(mc_szProgressBuildGC, 10)
                grdGC.Redraw = False
                objListGC = New ArrayList
                nPrizeCount = dtPrizes.Rows.Count
                For Each drPrize In dtPrizes.Rows
                    bGetCertificate = CBool(drPrize.Item("GC"))


                    '  if the prize is a gift certificate, do we have a number?
                    If bGetCertificate Then
                        nParentID = CInt(drPrize.Item("ID"))
                        objFlight = Nothing
                        szFlightName = Nothing
                        ' FlightID is optional: a DBNull value, no flight group or an unknown
                        ' flight all leave the flight name Nothing.
                        If objFlightsItems IsNot Nothing AndAlso drPrize.Item("FlightID") IsNot System.DBNull.Value Then
                            objFlight = objFlightsItems.Find(CInt(drPrize.Item("FlightID")))
                        End If
                        If objFlight IsNot Nothing Then
                            szFlightName = objFlight.Name
                        End If

                        szScoreType = drPrize.Item("ScoreType").ToString
                        ' ScoreType matches "Gross" ignoring case; any other value, including
                        ' empty, selects net scores.
                        bGross = (String.Compare(szScoreType, "Gross", True) = 0)
                        If bGross Then
                            dtScore = dtGross
                        Else
                            dtScore = dtNet
                        End If
                        ' For individual prizes the prize's ID is the tournament player's ID. For
                        ' team prizes it is the team's ID, and each member's certificate looks up
                        ' the team's score row with it.
                        If bIndividual Then
                            objTournamentPlayer = objPlayers.Find(nParentID, TPPTournamentPlayerFind.ID)
                            objNewGC = CreateIndividualGC(objTournamentPlayer, nNumber, dtScore, nParentID, drPrize, dtIssued, dtExpired, , szFlightName)
                            objListGC.Add(objNewGC)
                        Else
                            objTeam = objTeamsItems.Find(nParentID)
                            If objTeam IsNot Nothing Then
                                objMembers = objTeam.Members()
                                For Each objMember In objMembers
                                    ' Members with no linked player are skipped, so they get no
                                    ' certificate and use up no number.
                                    If objMember.Member IsNot Nothing Then
                                        objNewGC = CreateIndividualGC(objMember.Member, nNumber, dtScore, nParentID, drPrize, dtIssued, dtExpired, objTeam.Name, szFlightName)
                                        objListGC.Add(objNewGC)
                                    End If
                                Next
                            End If
                        End If


                    End If
                    ' Counts every prize row, certificate or not, so the bar reaches 100 after the
                    ' last row. With four rows the steps are 32, 55, 78 and 100, because CInt
                    ' rounds 32.5 and 77.5 to the even integer. With no rows the loop never runs,
                    ' so there is no division.
                    nProgress += 1
                    m_objTPP.SetProgressBar(mc_szProgressBuildGC, CInt(10 + ((90 * nProgress) / nPrizeCount)))
                Next


                With grdGC
                    ' New rows are appended after the existing ones. nTotalRows walks forward from
                    ' the old count so each certificate fills the next fresh row, and only the new
                    ' rows end up selected.
                    nTotalRows = .Rows.Count
                    .Rows.Count += objListGC.Count
                    SelectAll(grdGC, False)
                    For Each objGC In objListGC
                        Me.PopulateGridRow(nTotalRows, objGC)
                        .Rows(nTotalRows).Selected = True
                        nTotalRows += 1
                    Next
                    .Select(.Rows.Count - 1, GARMEREXGridColumns.Player, True)
                    .Redraw = True
                End With
            End If
            objDistributionRun.Close()
            objDistributionRun.Dispose()
            objDistributionRun = Nothing
        Finally
            pnlButtons.Enabled = True
            If bCreate Then
                SetWaitCursor(False)
                m_objTPP.SetProgressBar(Nothing, 0)
            End If
        End Try
    End Sub

#Region "Reports"
    ''' <summary>
    ''' Passes digit formatting to the report. bFormatDigits is the BooleanLiteral text of the
    ''' checkbox; nNumberDigits is the typed text when the box is checked, or mc_nDefaultDigits when
    ''' it is not. The typed text is checked by ValidateForm, not here.
    ''' </summary>
    Public Overrides Function Parameters() As System.Collections.Specialized.NameValueCollection
        Dim Params As New System.Collections.Specialized.NameValueCollection


        '  handle the digit formatting
        Params.Add("bFormatDigits", BooleanLiteral(chkFormat.Checked).ToString)
        If chkFormat.Checked Then
            Params.Add("nNumberDigits", txtNumber.Text)
        Else
            Params.Add("nNumberDigits", mc_nDefaultDigits.ToString)
        End If
        Return Params
    End Function

    ''' <summary>
    ''' Loads preferences only in report mode, keyed by this form and m_objReport.
    ''' </summary>
    Public Overrides Sub LoadPreferences()
        If m_bReport Then
            m_objTPP.Host.LoadPreferences(Me, 0, m_objReport)
        End If
    End Sub

    ''' <summary>
    ''' Saves preferences only in report mode, with the same key as LoadPreferences.
    ''' </summary>
    Public Overrides Sub SavePreferences()
        If m_bReport Then
            m_objTPP.Host.SavePreferences(Me, 0, m_objReport, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Restricts the report to the certificate IDs that InClause gathers from the grid's hidden ID
    ''' column. Outside report mode there is no Return, so the function yields Nothing.
    ''' </summary>
    Public Overrides Function WhereClause() As String
        If m_bReport Then
            Dim szIDs As String = InClause(grdGC, GARMEREXGridColumns.ID, True)
            Return String.Format("GiftCertificateID IN ({0})", szIDs)
        End If
    End Function

    ''' <summary>
    ''' In report mode, requires at least one selected row. When digit formatting is on, it also
    ''' requires text that parses under NumberStyles.Integer in the current culture, which allows
    ''' surrounding whitespace and a leading sign: "8" passes and "8.5" fails. Outside report mode
    ''' it returns True.
    ''' </summary>
    Public Overrides Function ValidateForm() As Boolean
        If m_bReport Then
            If grdGC.Rows.Selected.Count > 0 Then
                Dim bValid As Boolean = Not chkFormat.Checked
                If Not bValid Then
                    Dim dDigits As Double
                    bValid = System.Double.TryParse(txtNumber.Text, Globalization.NumberStyles.Integer, Globalization.CultureInfo.CurrentCulture, dDigits)
                    If Not bValid Then
                        MessageBox.Show("Please enter the number of digits to display and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                End If
                Return bValid
            Else
                MessageBox.Show("Please select at least one Gift Certificate and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Entry point for the report host: keeps the report for preference handling, hides the control
    ''' box and sets the load status before the base setup runs.
    ''' </summary>
    Public Overrides Sub SetupForm(ByVal objReport As Reports.CReport)
        m_objReport = objReport
        Me.ControlBox = False
        Me.LoadStatus = frmReportCriteria.GARMEREXReportLoadStatus.NoData
        MyBase.SetupForm(objReport)
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        DeleteGC()
    End Sub

    ''' <summary>
    ''' Edit is available only while the cursor sits on a data row, not the header.
    ''' </summary>
    Private Sub grdGC_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGC.RowColChange
        cmdEdit.Enabled = (grdGC.Row >= grdGC.Rows.Fixed AndAlso grdGC.Row < grdGC.Rows.Count)
    End Sub
#End Region

#End Region


#Region "Control Events"

    ''' <summary>
    ''' A form with no MDI parent is closed by setting DialogResult, while an MDI child has to be
    ''' closed explicitly.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        If Me.MdiParent Is Nothing Then
            Me.DialogResult = DialogResult.Cancel
        Else
            Me.Close()
        End If
    End Sub

    Private Sub cmdAddManual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddManual.Click
        AddEditGC(Nothing)
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        AddEditGC(GetGC(grdGC.Row))
    End Sub

    ''' <summary>
    ''' Delete follows whether any row is selected. OK is enabled on every selection change, even to
    ''' an empty selection, leaving that check to ValidateForm.
    ''' </summary>
    Private Sub grdGC_SelChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGC.SelChange
        Dim bEnabled As Boolean = grdGC.Rows.Selected.Count > 0
        cmdDelete.Enabled = bEnabled
        cmdOK.Enabled = True
    End Sub

    ''' <summary>
    ''' The row range check stops a double-click on the header from opening an edit.
    ''' </summary>
    Private Sub grdGC_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGC.DoubleClick
        With grdGC
            If .Row >= .Rows.Fixed AndAlso .Row < .Rows.Count Then
                AddEditGC(GetGC(.Row))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Saves a Redeemed checkbox change at once through the certificate's Update, but only when the
    ''' grid value differs from the stored one, so setting the same value again writes nothing.
    ''' Edits to other columns are ignored here.
    ''' </summary>
    Private Sub grdGC_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdGC.AfterEdit
        Dim nCol As GARMEREXGridColumns = CType(e.Col, GARMEREXGridColumns)
        If nCol = GARMEREXGridColumns.Redeemed Then
            Dim objGC As CGiftCertificate = GetGC(e.Row)
            Dim bRedeemed As Boolean = GetRedeemed(e.Row)
            If objGC.Redeemed <> bRedeemed Then
                objGC.Redeemed = bRedeemed
                objGC.Update()
            End If
        End If
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        CreateGC()
    End Sub
#End Region

    Private Sub cmdSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        SelectAll(grdGC, True)
    End Sub

    Private Sub cmdClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        SelectAll(grdGC, False)
    End Sub

    ''' <summary>
    ''' The digit-count box and its label can be used only while digit formatting is on, matching
    ''' Parameters, which reads txtNumber only in that case.
    ''' </summary>
    Private Sub chkFormat_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFormat.CheckedChanged
        txtNumber.Enabled = chkFormat.Checked
        lblNumber.Enabled = chkFormat.Checked
    End Sub
    ''' <summary>
    ''' Player is the one visible column without a fixed width, so its width is worked out again
    ''' through SizeOneColumn each time the grid changes size.
    ''' </summary>
    Private Sub grdGC_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdGC.Resize
        SizeOneColumn(grdGC, GARMEREXGridColumns.Player)
    End Sub


End Class
