' Shows a round's stroke-play leaderboard in a grid and lets the user view and edit one player's
' scorecard at a time. SetupForm loads the tournament objects, restores saved settings and fills
' the grid. LoadGrid takes a summary table from CStrokeScoring and writes one row per player; it
' fills course, tee and time data only when a round is newly chosen. Selecting a row makes
' SelectPlayer copy that player's hole scores, pars, yards and names into the scorecard control,
' and any edit marks the form as changed. Save and PromptChanges write edits back to the player's
' round record and refresh the grid, while the m_bLoading and m_bSorting flags stop row-change
' events from reloading the scorecard during rebuilds and sorts.
Option Explicit On 
Option Strict On

Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.Scoring.Stroke
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.UI
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.Infrastructure.Utilities
Imports System.Globalization

Public Class frmScoring

    ''' <summary>
    ''' Column layout of grdPlayer. Each member's integer value is used directly as a column index,
    ''' and the Description attributes supply the header captions that SetupGrid gives the score
    ''' columns.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        <System.ComponentModel.Description("Time/Tee")> TimeTee
        <System.ComponentModel.Description("Tee/Time")> TeeTime
        <System.ComponentModel.Description("#")> EntryNumber
        Rank
        Player
        <System.ComponentModel.Description("Today")> Today
        <System.ComponentModel.Description("+/-")> TodayToPar
        <System.ComponentModel.Description("Total")> Total
        <System.ComponentModel.Description("+/-")> TotalToPar
        <System.ComponentModel.Description("Thru")> Thru
        ''' <summary>
        ''' Status and every member after it are hidden helper columns: player and tee IDs, a
        ''' processed flag, and the keys the custom sorts compare.
        ''' </summary>
        Status
        Done
        ID
        CourseSort
        TimeSort
        TeeSort
        PositionSort
        RankSort
        Tee
        TeeID
    End Enum

    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members, which are used directly as column
    ''' indexes.
    ''' </summary>
    Private Const mc_nCols As Integer = 20
    Private Const mc_nColsFixed As Integer = 4
    Private Const mc_szStyleFixed As String = "FixedStyle"
    ''' <summary>
    ''' Thru text for a player who has played the full round; SortThru ranks it as 999 holes played.
    ''' </summary>
    Private Const mc_szFinal As String = "F"
    ''' <summary>
    ''' Score text that SortScore treats as zero when comparing score columns.
    ''' </summary>
    Private Const mc_szEven As String = "Even"

    ''' <summary>
    ''' Utility class to evaluate thru columns
    ''' </summary>
    ''' <remarks></remarks>
    Private Class SortThru
        Implements IComparer

        Private m_bAscending As Boolean

        Public Sub New(ByVal bAscending As Boolean)
            m_bAscending = bAscending
        End Sub

        ''' <summary>
        ''' Orders rows by holes played, putting more holes first when ascending. "F" counts as 999
        ''' and an empty Thru cell as 0, so for "F" against "12" CompareTo gives 1, which is negated
        ''' to -1, and the finished row sorts first. Ties fall through start time, then the
        ''' zero-padded tee key compared ordinally, then pairing position. A descending sort flips
        ''' every level.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim nDiff, nX, nY As Integer
            Dim rowX, rowY As C1.Win.C1FlexGrid.Row
            rowX = DirectCast(x, C1.Win.C1FlexGrid.Row)
            rowY = DirectCast(y, C1.Win.C1FlexGrid.Row)
            Dim szThruX, szThruY As String
            szThruX = System.Convert.ToString(rowX(GARMEREXGridColumns.Thru))
            szThruY = System.Convert.ToString(rowY(GARMEREXGridColumns.Thru))

            Select Case szThruX
                Case mc_szFinal
                    nX = 999
                Case vbNullString
                    nX = 0
                Case Else
                    nX = System.Convert.ToInt32(szThruX)
            End Select
            Select Case szThruY
                Case mc_szFinal
                    nY = 999
                Case vbNullString
                    nY = 0
                Case Else
                    nY = System.Convert.ToInt32(szThruY)
            End Select
            nDiff = nX.CompareTo(nY) * -1
            If m_bAscending = False Then nDiff *= -1
            If nDiff = 0 Then
                Dim dtX, dtY As DateTime
                Dim nOrderX, nOrderY As Integer
                ' Start time is the first tie-break, so players with the same hole count appear in
                ' tee-off order.
                dtX = System.Convert.ToDateTime(rowX(GARMEREXGridColumns.TimeSort))
                dtY = System.Convert.ToDateTime(rowY(GARMEREXGridColumns.TimeSort))
                nDiff = dtX.CompareTo(dtY)
                If m_bAscending = False Then nDiff *= -1
                If nDiff = 0 Then
                    nDiff = String.CompareOrdinal(System.Convert.ToString(rowX(GARMEREXGridColumns.TeeSort)), System.Convert.ToString(rowY(GARMEREXGridColumns.TeeSort)))
                    If m_bAscending = False Then nDiff *= -1
                    If nDiff = 0 Then
                        nOrderX = System.Convert.ToInt32(rowX(GARMEREXGridColumns.PositionSort))
                        nOrderY = System.Convert.ToInt32(rowY(GARMEREXGridColumns.PositionSort))
                        nDiff = nOrderX.CompareTo(nOrderY)
                        If m_bAscending = False Then nDiff *= -1
                    End If
                End If
            End If
            Return nDiff
        End Function

    End Class

    ''' <summary>
    ''' Utility class to evaluate score columns
    ''' </summary>
    ''' <remarks></remarks>
    Private Class SortScore
        Implements IComparer

        Private m_bAscending As Boolean
        ''' <summary>
        ''' Grid column index of the score text that this comparer reads from both rows.
        ''' </summary>
        Private m_nCol As Integer

        Public Sub New(ByVal nCol As Integer, ByVal bAscending As Boolean)
            m_bAscending = bAscending
            m_nCol = nCol
        End Sub

        ''' <summary>
        ''' Turns each row's cell in the configured column into an integer. Signed whole numbers
        ''' parse as they are, "Even" in any letter case becomes 0, and any other text keeps the
        ''' default 0. So "-3" against "Even" gives -1 and the under-par row comes first. The value
        ''' comparison is always ascending; m_bAscending only affects the tie-break, where SortThru
        ''' is built with the opposite flag, so an ascending score sort lists fewer holes played
        ''' first among equal scores.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim nDiff As Integer
            Dim nX, nY As Integer
            Dim rowX, rowY As C1.Win.C1FlexGrid.Row
            Dim szScoreX, szScoreY As String
            Dim dScore As Double

            rowX = DirectCast(x, C1.Win.C1FlexGrid.Row)
            rowY = DirectCast(y, C1.Win.C1FlexGrid.Row)

            szScoreX = System.Convert.ToString(rowX(m_nCol))
            ' NumberStyles.Integer accepts a leading sign, so "+2" and "-3" both parse before the
            ' double is converted to Int32.
            If Double.TryParse(szScoreX, NumberStyles.Integer Or NumberStyles.AllowLeadingSign, System.Globalization.CultureInfo.CurrentCulture, dScore) Then
                nX = System.Convert.ToInt32(dScore)
            ElseIf String.Compare(szScoreX, mc_szEven, True) = 0 Then
                nX = 0
            End If
            szScoreY = System.Convert.ToString(rowY(m_nCol))
            If Double.TryParse(szScoreY, NumberStyles.Integer Or NumberStyles.AllowLeadingSign, System.Globalization.CultureInfo.CurrentCulture, dScore) Then
                nY = System.Convert.ToInt32(dScore)
            ElseIf String.Compare(szScoreY, mc_szEven, True) = 0 Then
                nY = 0
            End If

            nDiff = nX.CompareTo(nY)
            If nDiff = 0 Then
                Dim objThruSort As New SortThru(Not (m_bAscending))

                nDiff = objThruSort.Compare(x, y)
            End If
            Return nDiff

        End Function

    End Class

    ''' <summary>
    ''' True while the form or grid is being built. The row-change, round, sort-option and auto-save
    ''' handlers check it so that changes made by code do not reload the scorecard or write
    ''' settings.
    ''' </summary>
    Private m_bLoading As Boolean = True
    ''' <summary>
    ''' Set by grdPlayer_BeforeSort and cleared when the sort ends, so AfterRowColChange does not
    ''' load a scorecard for rows the sort moves under the cursor.
    ''' </summary>
    Private m_bSorting As Boolean = False
    ''' <summary>
    ''' Held True while an arrow or page key is down, so the scorecard is loaded once on key up
    ''' instead of once for every row passed.
    ''' </summary>
    Private m_bCancelLookup As Boolean = False
    ''' <summary>
    ''' Round records of the current round; cmdAutoScore walks this list.
    ''' </summary>
    Private m_objTPRList As CTournamentPlayerRounds
    ''' <summary>
    ''' Maps TournamentPlayerID to that player's CTournamentPlayerRound for the current round.
    ''' LoadRoundObjects builds it, and SelectPlayer, Save and DeleteScore read it.
    ''' </summary>
    Private m_objHashList As Hashtable
    Private m_objTPlayers As CTournamentPlayers
    Private m_objPairings As CPairings
    ''' <summary>
    ''' Gives access to the tournament, the host progress bar and the application name, and is
    ''' passed to CTPPScoringSettings for saved settings.
    ''' </summary>
    Private m_objTPP As TPPStrokeScoring
    Private m_objRounds As CTournamentRounds
    Private m_objCourses As CTournamentCourses
    ''' <summary>
    ''' Round currently shown; the loading and scorecard code reads it without a null check.
    ''' </summary>
    Private m_objRound As CTournamentRound
    ''' <summary>
    ''' Result of LoadRoundScoring; its "Summary" table gives LoadGrid one row per player.
    ''' </summary>
    Private m_dsScore As DataSet
    ''' <summary>
    ''' Pairings of the current round. They are searched by player ID with Rows.Find, so the table
    ''' needs a primary key on that ID.
    ''' </summary>
    Private m_dtPairing As DataTable
    ''' <summary>
    ''' Cache from TournamentTeeID to that tee's CCourseHoles. It is filled while rows are built and
    ''' read by SelectPlayer and cmdAutoScore.
    ''' </summary>
    Private m_objHashTee As Hashtable
    ''' <summary>
    ''' Cache from TournamentTeeID to the course's hole names, filled the same way and read by
    ''' SelectPlayer.
    ''' </summary>
    Private m_objHashNames As Hashtable
    ''' <summary>
    ''' True after a status or score edit. It drives the OK and Undo buttons and tells PromptChanges
    ''' and Save whether there is anything to write.
    ''' </summary>
    Private m_bChanged As Boolean
    ''' <summary>
    ''' Hole scores of the selected player. SelectPlayer takes them from the round record, and Save
    ''' and DeleteScore edit them in place.
    ''' </summary>
    Private m_objScoreHoles As CHoleScores
    Private m_bSortAscending As Boolean
    Private m_nLastSort As ScoreGroupSortOptions = ScoreGroupSortOptions.Score

    Public Sub New(ByVal objTPP As TPPStrokeScoring)
        MyBase.New()
        InitializeComponent()
        ' SetupForm runs after InitializeComponent because it fills the controls that call
        ' creates.
        SetupForm(objTPP)
    End Sub

    ''' <summary>
    ''' Updates UI depending on is there are changes
    ''' </summary>
    ''' <param name="bChanged"></param>
    ''' <remarks></remarks>
    Private Sub SetChanged(ByVal bChanged As Boolean)
        m_bChanged = bChanged
        ' OK and Undo are enabled only while there is something to save or discard.
        Me.cmdOK.Enabled = m_bChanged
        Me.cmdUndo.Enabled = m_bChanged
    End Sub

    ''' <summary>
    ''' Returns False when no round was restored or when the grid holds no player rows below the
    ''' header, and True otherwise.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        If m_objRound Is Nothing OrElse _
        Me.grdPlayer.Rows.Fixed >= Me.grdPlayer.Rows.Count() Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Implemented because this was freezing
    ''' </summary>
    ''' <param name="bOn"></param>
    ''' <remarks></remarks>
    Private Sub SetWaitCursor(ByVal bOn As Boolean)
        ' The static counter lets calls nest. SetupForm turns the cursor on (count 1) and LoadGrid
        ' turns it on again (2). LoadGrid's off call drops the count to 1 and keeps the wait
        ' cursor, and only SetupForm's final off call at 0 restores the default. Extra off calls
        ' are clamped at 0.
        Static nOn As Integer
        If bOn Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            nOn += 1
        Else
            nOn -= 1
            If nOn <= 0 Then
                nOn = 0
                System.Windows.Forms.Cursor.Current = Cursors.Default
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs once, from the constructor. The tournament objects must be loaded before PopulateRounds
    ''' uses m_objRounds. m_bLoading stays True throughout, so SetRound and the combo assignments do
    ''' not trigger grid reloads or setting writes through their change handlers.
    ''' </summary>
    Private Sub SetupForm(ByVal objTPP As TPPStrokeScoring)
        m_bLoading = True
        SetWaitCursor(True)
        m_objTPP = objTPP
        m_objTPP.Host.SetProgressBar("Loading...", 0)

        LoadObjects()

        Me.cboStatus.LoadFromEnum(GetType(TPPStatus), True)
        ' BEGIN TASK 304 REMOVE WD STATUS
        Me.cboStatus.Items.Remove(TPPStatus.WD.ToString)
        ' END TASK 304

        ' BEGIN TASK 186/259 SHOW DROPDOWN FOR ADDING CHANGING PLAYERS IN A GROUP
        Me.cboShow.LoadFromEnum(GetType(ScoreGroupSortOptions), True)
        ' END TASK 186/259
        ' BEGIN TASK 353 GET SAVED SORT OR DEFAULT IF NONE
        Me.cboShow.Value = CTPPScoringSettings.ScoringOrder(m_objTPP).ToString
        ' END TASK 353
        ' BEGIN TASK 353 ABOVE HOLE DETAILS
        Me.chkAutoSave.Checked = CTPPScoringSettings.AutoSave(m_objTPP)
        ' END TASK 353
        Me.cboRound.PopulateRounds(Me.m_objTPP.Tournament, m_objRounds, True, False, True, True, TPPScoringExists.Player, Nothing, False, True)

        ' A saved round number of 0 or less, a number with no matching round, or a round of type
        ' Advance leaves m_objRound unset. In that case no grid is built and m_bLoading is not
        ' cleared here.
        Dim nRound As Integer = CTPPScoringSettings.Round(m_objTPP)
        If nRound > 0 Then
            Dim objRound As CTournamentRound = m_objRounds.Find(nRound, TPPTournamentRoundFind.Round)
            If Not (objRound Is Nothing) Then
                ' BEGIN TASK 304 CHANGE ISLAND TO 1ST
                ' ONLY DO IF NOT ISLAND FOR NOW
                If objRound.RoundType <> BusinessLayer.TPPRoundTypes.Advance Then
                    ' END TASK 304
                    Me.cboRound.SetRound(objRound)
                    m_objRound = objRound
                    ' BEGIN TASK 304 CHANGE ISLAND TO 1ST
                End If
                ' END TASK 304
            End If
        End If
        ' The grid is set up and filled only when a round was restored. The first data row is
        ' selected while m_bLoading is still True, so the row-change event skips it and
        ' SelectPlayer is called explicitly afterwards.
        If Not (m_objRound Is Nothing) Then
            SetupGrid()
            LoadGrid(True)
            If Me.grdPlayer.Rows.Count > grdPlayer.Rows.Fixed Then
                Me.grdPlayer.Row = grdPlayer.Rows.Fixed
            End If
            m_bLoading = False
            SelectPlayer()
        End If
        ' The progress bar, cursor and changed flag are reset whether or not a round was loaded.
        m_objTPP.Host.SetProgressBar(Nothing, 0)
        SetWaitCursor(False)
        SetChanged(False)
        FormSizeChanged(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Converts the text of the selected cboShow entry back to ScoreGroupSortOptions. With nothing
    ''' selected, the function reaches its end and returns the enum's zero value.
    ''' </summary>
    Private Function GetScoringOrder() As ScoreGroupSortOptions
        If cboShow.SelectedIndex >= 0 Then
            Return DirectCast([Enum].Parse(GetType(ScoreGroupSortOptions), cboShow.Value), ScoreGroupSortOptions)
        End If
    End Function

    ''' <summary>
    ''' Sorts the grid for one display mode. When bShowHideColumns is True, it shows only the
    ''' matching column: entry number, time/tee, tee/time, or none. Redraw is switched off during
    ''' the work and then restored to its earlier value, so a caller that already suspended drawing,
    ''' such as LoadGrid, keeps it suspended.
    ''' </summary>
    Private Sub PerformSort(ByVal nShow As ScoreGroupSortOptions, ByVal bAscending As Boolean, ByVal bShowHideColumns As Boolean)

        Dim eSortOrder As C1.Win.C1FlexGrid.SortFlags
        If bAscending Then
            eSortOrder = C1.Win.C1FlexGrid.SortFlags.Ascending
        Else
            eSortOrder = C1.Win.C1FlexGrid.SortFlags.Descending
        End If
        With Me.grdPlayer
            Dim bRedraw As Boolean = .Redraw
            .Redraw = False
            Select Case nShow
                Case ScoreGroupSortOptions.Alphabetical
                    .Sort(eSortOrder, GARMEREXGridColumns.Player)
                    .ShowSortAt(eSortOrder, GARMEREXGridColumns.Player)
                    If bShowHideColumns Then
                        .Cols(GARMEREXGridColumns.EntryNumber).Visible = False
                        .Cols(GARMEREXGridColumns.TimeTee).Visible = False
                        .Cols(GARMEREXGridColumns.TeeTime).Visible = False
                    End If
                Case ScoreGroupSortOptions.EntryNumber
                    .Sort(eSortOrder, GARMEREXGridColumns.EntryNumber)
                    .ShowSortAt(eSortOrder, GARMEREXGridColumns.EntryNumber)
                    If bShowHideColumns Then
                        .Cols(GARMEREXGridColumns.EntryNumber).Visible = True
                        .Cols(GARMEREXGridColumns.TimeTee).Visible = False
                        .Cols(GARMEREXGridColumns.TeeTime).Visible = False
                    End If
                Case ScoreGroupSortOptions.Score
                    ' Score order uses the hidden integer RankSort because the visible Rank column
                    ' holds text, while the sort glyph is drawn on Rank.
                    .Sort(eSortOrder, GARMEREXGridColumns.RankSort)
                    .ShowSortAt(eSortOrder, GARMEREXGridColumns.Rank)
                    If bShowHideColumns Then
                        .Cols(GARMEREXGridColumns.EntryNumber).Visible = False
                        .Cols(GARMEREXGridColumns.TimeTee).Visible = False
                        .Cols(GARMEREXGridColumns.TeeTime).Visible = False
                    End If

                ' Keys are applied from least to most significant, so the final sort on CourseSort
                ' becomes the primary key. For StartingTee the result is course, tee, time,
                ' position; for StartingTime it is course, time, tee, position. This holds as far
                ' as the grid keeps equal rows in their existing order.
                Case ScoreGroupSortOptions.StartingTime, ScoreGroupSortOptions.StartingTee
                    ' sort by course, then tee and time, then position
                    .Sort(eSortOrder, GARMEREXGridColumns.PositionSort) ' position
                    If nShow = ScoreGroupSortOptions.StartingTee Then
                        .Sort(eSortOrder, GARMEREXGridColumns.TimeSort) ' time
                        .Sort(eSortOrder, GARMEREXGridColumns.TeeSort) ' tee number
                    Else
                        .Sort(eSortOrder, GARMEREXGridColumns.TeeSort) ' tee number
                        .Sort(eSortOrder, GARMEREXGridColumns.TimeSort) ' time
                    End If
                    .Sort(eSortOrder, GARMEREXGridColumns.CourseSort) ' course name
                    If nShow = ScoreGroupSortOptions.StartingTee Then
                        .ShowSortAt(eSortOrder, GARMEREXGridColumns.TeeTime)
                    Else
                        .ShowSortAt(eSortOrder, GARMEREXGridColumns.TimeTee)
                    End If
                    If bShowHideColumns Then
                        .Cols(GARMEREXGridColumns.EntryNumber).Visible = False
                        ' Exactly one of the two time/tee columns is shown, matching the mode.
                        .Cols(GARMEREXGridColumns.TeeTime).Visible = nShow = ScoreGroupSortOptions.StartingTee
                        .Cols(GARMEREXGridColumns.TimeTee).Visible = nShow = ScoreGroupSortOptions.StartingTime
                    End If

            End Select
            ' Rank cells merge only in score order, where tied ranks sit next to each other.
            SetupRankMerging(nShow = ScoreGroupSortOptions.Score)
            ' Scrolls the selected row back into view after the sort has moved it, then resizes
            ' the Player column.
            Me.grdPlayer.ShowCell(Me.grdPlayer.Row, GARMEREXGridColumns.Player)
            FlexGrid.Functions.SizeOneColumn(Me.grdPlayer, GARMEREXGridColumns.Player, True)
            .Redraw = bRedraw
        End With

    End Sub

    ''' <summary>
    ''' Changes Rank merging only when the wanted state differs, so repeated calls with the same
    ''' flag leave the column untouched.
    ''' </summary>
    Private Sub SetupRankMerging(ByVal bSet As Boolean)
        With Me.grdPlayer
            If .Cols(GARMEREXGridColumns.Rank).AllowMerging AndAlso bSet = False Then
                .Cols(GARMEREXGridColumns.Rank).AllowMerging = False
            ElseIf Not (.Cols(GARMEREXGridColumns.Rank).AllowMerging) AndAlso bSet Then
                .Cols(GARMEREXGridColumns.Rank).AllowMerging = True
            End If
        End With
    End Sub

    Private Sub LoadObjects()
        m_objTPlayers = m_objTPP.Tournament.Players
        m_objRounds = m_objTPP.Tournament.Rounds
        m_objCourses = m_objTPP.Tournament.Courses
    End Sub

    ''' <summary>
    ''' Resets the grid to one header row and mc_nCols columns, then sets up each column by its enum
    ''' index; this must run before LoadGrid writes to those indexes. Hidden columns get explicit
    ''' data types so the grid sorts IDs, positions and ranks as integers and start times as dates.
    ''' Merging is allowed grid-wide with RestrictRows but turned on per column only for the
    ''' time/tee columns and, through SetupRankMerging, for Rank.
    ''' </summary>
    Private Sub SetupGrid()
        With Me.grdPlayer
            ' setup the grid
            .Rows.Count = 1
            .Rows.Fixed = 1
            .Cols.Count = mc_nCols
            .Cols.Fixed = 0
            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.RestrictRows
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
            ' BEGIN TASK 233 FIX GRAY HIGHLIGHT BAR
            With .Styles.Focus
                .BackColor = Color.FromKnownColor(KnownColor.Highlight)
                .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End With
            ' END TASK 233
            With .Cols(GARMEREXGridColumns.ID)
                .Visible = False
                .DataType = GetType(Integer)
                .AllowMerging = False
            End With
            With .Cols(GARMEREXGridColumns.TeeID)
                .Visible = False
                .DataType = GetType(Integer)
                .AllowMerging = False
            End With
            With .Cols(GARMEREXGridColumns.Tee)
                .Visible = False
                .DataType = GetType(Integer)
                .AllowMerging = False
            End With
            With .Cols(GARMEREXGridColumns.Done)
                .Visible = False
                .DataType = GetType(Boolean)
                .AllowMerging = False
            End With
            ' BEGIN HIDE SORT COLUMNS
            With .Cols(GARMEREXGridColumns.CourseSort)
                .Visible = False
                .DataType = GetType(String)
                .AllowMerging = False
            End With
            With .Cols(GARMEREXGridColumns.TimeSort)
                .Visible = False
                .DataType = GetType(DateTime)
                .AllowMerging = False
            End With
            With .Cols(GARMEREXGridColumns.TeeSort)
                .Visible = False
                .DataType = GetType(String)
                .AllowMerging = False
            End With
            With .Cols(GARMEREXGridColumns.PositionSort)
                .Visible = False
                .DataType = GetType(Integer)
                .AllowMerging = False
            End With
            With .Cols(GARMEREXGridColumns.RankSort)
                .Visible = False
                .DataType = GetType(Integer)
                .AllowMerging = False
            End With
            ' END HIDE SORT COLUMNS
            With .Cols(GARMEREXGridColumns.Rank)
                .Caption = "Rank"
                .Width = 50
                .DataType = GetType(String)
                ' The display cells of Rank, the time/tee columns and the entry number copy the
                ' fixed style, so they look like header cells.
                .StyleDisplay.ParseString(Me.grdPlayer.Styles.Fixed.BuildString)
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Style.WordWrap = True
                .AllowMerging = False
            End With
            ' BEGIN TASK 186 ADD STARTING TIME AND TEE COLUMNS
            With .Cols(GARMEREXGridColumns.TimeTee)
                .Caption = "Time/Tee"
                .Width = 90
                .DataType = GetType(String)
                .StyleDisplay.ParseString(Me.grdPlayer.Styles.Fixed.BuildString)
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                .Style.WordWrap = True
                .AllowMerging = True
            End With
            With .Cols(GARMEREXGridColumns.TeeTime)
                .Caption = "Tee/Time"
                .Width = 90
                .DataType = GetType(String)
                .StyleDisplay.ParseString(Me.grdPlayer.Styles.Fixed.BuildString)
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                .Style.WordWrap = True
                .AllowMerging = True
            End With
            ' END TASK 186
            With .Cols(GARMEREXGridColumns.Player)
                .Caption = "Player"
                .Width = 380
                .DataType = GetType(String)
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                .Style.WordWrap = True
                .Style.WordWrap = True
                .AllowMerging = False
            End With
            With .Cols(GARMEREXGridColumns.EntryNumber)
                .Width = 40
                .Caption = "#"
                .DataType = GetType(Integer)
                .StyleDisplay.ParseString(Me.grdPlayer.Styles.Fixed.BuildString)
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Style.WordWrap = True
                .AllowMerging = False
            End With
            ' setup the score columns
            For Each gc As GARMEREXGridColumns In [Enum].GetValues(GetType(GARMEREXGridColumns))
                ' Today, TodayToPar, Total, TotalToPar and Thru are consecutive enum values, so
                ' this range picks exactly those five. They are captioned from their Description
                ' attributes as "Today", "+/-", "Total", "+/-" and "Thru".
                If gc >= GARMEREXGridColumns.Today AndAlso gc <= GARMEREXGridColumns.Thru Then
                    With .Cols(gc)
                        .Caption = General.EnumeratedTypeGetDescription(gc)
                        .Width = 40
                        .DataType = GetType(String)
                        .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                        .Style.WordWrap = True
                        .AllowMerging = False
                    End With
                End If
            Next
            With .Cols(GARMEREXGridColumns.Status)
                .Caption = "Status"
                .DataType = GetType(Integer)
                .Visible = False
                .AllowMerging = False
            End With

            FlexGrid.Functions.SizeOneColumn(Me.grdPlayer, GARMEREXGridColumns.Player)

        End With

    End Sub

    ''' <summary>
    ''' Writes the score columns of one row from a Summary data row. A player counts as finished
    ''' when Holes reaches RoundLength. With RoundLength 18 and Holes 18, Thru shows "F" and the
    ''' Total and Today texts are filled. With Holes 12, Thru shows 12 and both score columns are
    ''' cleared. A null or zero Holes leaves Thru blank. The rank and to-par texts are written in
    ''' every case.
    ''' </summary>
    Private Sub LoadGridScore(ByVal nID As Integer, ByVal nRow As Integer, ByVal drSummary As DataRow)
        With Me.grdPlayer
            .Item(nRow, GARMEREXGridColumns.RankSort) = System.Convert.ToInt32(drSummary("Rank"))
            .Item(nRow, GARMEREXGridColumns.Rank) = drSummary("RankText").ToString
            .Item(nRow, GARMEREXGridColumns.TotalToPar) = drSummary("ToParText").ToString
            .Item(nRow, GARMEREXGridColumns.TodayToPar) = drSummary("TodayToParText").ToString

            Dim nHoles As Integer = 0
            If Not (drSummary.IsNull("Holes")) Then
                nHoles = System.Convert.ToInt32(drSummary("Holes"))
            End If
            If nHoles >= m_objRound.RoundLength Then
                .Item(nRow, GARMEREXGridColumns.Thru) = mc_szFinal
                .Item(nRow, GARMEREXGridColumns.Total) = drSummary("ScoreText").ToString
                .Item(nRow, GARMEREXGridColumns.Today) = drSummary("TodayScoreText").ToString
            Else
                If nHoles = 0 Then
                    .Item(nRow, GARMEREXGridColumns.Thru) = Nothing
                Else
                    .Item(nRow, GARMEREXGridColumns.Thru) = nHoles
                End If
                .Item(nRow, GARMEREXGridColumns.Total) = Nothing
                .Item(nRow, GARMEREXGridColumns.Today) = Nothing
            End If
            .Item(nRow, GARMEREXGridColumns.Status) = System.Convert.ToInt32(drSummary("StatusID"))
        End With

    End Sub

    ''' <summary>
    ''' Fills the player, tee, time and course columns of a row; it is used only when a round is
    ''' first loaded. nTCourseIDLast and objCourseLast are passed by reference, so consecutive rows
    ''' on the same course share one course lookup across LoadGrid's loop. Starting them at 0 and
    ''' Nothing forces a lookup on the first row.
    ''' </summary>
    Private Sub LoadGridNewRow(ByVal nID As Integer, ByVal nRow As Integer, ByRef nTCourseIDLast As Integer, ByRef objCourseLast As CCourse)
        Dim objTP As CTournamentPlayer = m_objTPlayers.Find(nID, TPPTournamentPlayerFind.ID)
        Dim objTPR As CTournamentPlayerRound
        If m_objHashList.ContainsKey(nID) Then
            objTPR = DirectCast(m_objHashList(nID), CTournamentPlayerRound)
        Else
            objTPR = Nothing
        End If

        With Me.grdPlayer
            If Not (objTPR Is Nothing) Then
                .Item(nRow, GARMEREXGridColumns.TeeID) = objTPR.TournamentTeeID
                ' BEGIN TASK 216 GET HOLE PARS IN GRID FOR PREV CUM CALC
                If m_objHashTee Is Nothing Then
                    m_objHashTee = New Hashtable
                End If
                ' Each tee's hole list and hole names are stored once per TournamentTeeID, however
                ' many players use that tee.
                If Not (m_objHashTee.ContainsKey(objTPR.TournamentTeeID)) Then
                    m_objHashTee.Add(objTPR.TournamentTeeID, objTPR.TournamentTee.TeeObject.Holes)
                End If
                ' END TASK 216
                ' BEGIN TASK 216 GET COURSE AND HOLE NAMES IN GRID
                If m_objHashNames Is Nothing Then
                    m_objHashNames = New Hashtable
                End If
                If Not (m_objHashNames.ContainsKey(objTPR.TournamentTeeID)) Then
                    m_objHashNames.Add(objTPR.TournamentTeeID, objTPR.TournamentTee.TeeObject.Course.HoleNames)
                End If
                ' END TASK 216
            Else
                ' A player with no round record gets TeeID 0 and adds nothing to the caches.
                .Item(nRow, GARMEREXGridColumns.TeeID) = 0
            End If

            If Not (objTP Is Nothing) Then
                ' Name and entry number are left empty for an ID not found among the tournament
                ' players.
                .Item(nRow, GARMEREXGridColumns.Player) = objTP.NameFull
                .Item(nRow, GARMEREXGridColumns.EntryNumber) = objTP.EntryNumber
            End If
            Dim drPairing As DataRow = m_dtPairing.Rows.Find(New Object() {nID})
            If Not (drPairing Is Nothing) Then
                .Item(nRow, GARMEREXGridColumns.PositionSort) = System.Convert.ToInt32(drPairing("Position"))
                ' BEGIN TASK 233 SHOW COMBINED TIME SORT
                Dim dtTime As Date
                ' Only hour and minute are kept, so TimeSort compares times of day.
                dtTime = DateAndTime.TimeSerial(System.Convert.ToInt32(drPairing("Hour")), System.Convert.ToInt32(drPairing("Minute")), 0)
                .Item(nRow, GARMEREXGridColumns.TimeSort) = dtTime
                Dim nTee As Integer = System.Convert.ToInt32(drPairing("Tee"))
                Dim szSubTee As String = drPairing("SubTee").ToString
                Dim szTeeName As String = drPairing("TeeName").ToString
                Dim szTeeSub As String = String.Format("{0}{1}", szTeeName, szSubTee)
                .Item(nRow, GARMEREXGridColumns.Tee) = nTee
                ' The tee number is zero-padded to two digits before the sub-tee, so tee 2 with
                ' sub-tee "A" becomes "02A" and sorts ahead of "10..." in the ordinal comparison
                ' SortThru uses.
                Dim szTeeSort As String = String.Format("{0:00}{1}", nTee, szSubTee)
                .Item(nRow, GARMEREXGridColumns.TeeSort) = szTeeSort

                ' BEGIN TASK 216 GET COURSE AND HOLE NAMES IN GRID
                Dim nTCourseID As Integer = System.Convert.ToInt32(drPairing("TournamentCourseID"))
                Dim objCourse As CCourse
                If nTCourseID <> nTCourseIDLast Then
                    Dim objTCourse As CTournamentCourse = m_objCourses.Find(nTCourseID, TPPTournamentCourseFind.ID)
                    If Not (objTCourse Is Nothing) Then
                        objCourse = objTCourse.CourseObject
                    Else
                        objCourse = Nothing
                    End If
                    nTCourseIDLast = nTCourseID
                    objCourseLast = objCourse
                Else
                    objCourse = objCourseLast
                End If
                Dim szCourseName As String
                Dim szCourseShortName As String
                If Not (objCourse Is Nothing) Then
                    szCourseShortName = objCourse.FullShortName
                    szCourseName = objCourse.FullName
                Else
                    szCourseName = Nothing
                    szCourseShortName = Nothing
                End If
                .Item(nRow, GARMEREXGridColumns.CourseSort) = szCourseName
                Dim szTimeTee As String
                Dim szTeeTime As String
                ' END TASK 216
                If General.StringEmpty(szCourseShortName) Then
                    szTimeTee = String.Format("{0}{1}Tee: {2}", dtTime.ToShortTimeString.ToLower, vbCrLf, szTeeSub)
                    szTeeTime = String.Format("Tee: {2}{1}{0}", dtTime.ToShortTimeString.ToLower, vbCrLf, szTeeSub)
                Else
                    szTimeTee = String.Format("{0}{1}Tee: {2} - {3}", dtTime.ToShortTimeString.ToLower, vbCrLf, szTeeSub, szCourseShortName)
                    szTeeTime = String.Format("Tee: {2} - {3}{1}{0}", dtTime.ToShortTimeString.ToLower, vbCrLf, szTeeSub, szCourseShortName)
                End If
                ' BEGIN TASK 186 ADD STARTING TIME AND TEE COLUMNS
                .Item(nRow, GARMEREXGridColumns.TimeTee) = szTimeTee
                .Item(nRow, GARMEREXGridColumns.TeeTime) = szTeeTime
                ' END TASK 186
                ' END TASK 233
            Else
                ' Without a pairing row, the sort keys get fixed defaults: position 0, the minimum
                ' date, and tee 1 as "01". The sorts and SortThru's conversions therefore still
                ' find values, and the time/tee texts are left empty.
                .Item(nRow, GARMEREXGridColumns.PositionSort) = 0
                .Item(nRow, GARMEREXGridColumns.TimeSort) = New Date(0)
                .Item(nRow, GARMEREXGridColumns.Tee) = 1
                .Item(nRow, GARMEREXGridColumns.TeeSort) = "01"
                ' BEGIN TASK 216 GET COURSE AND HOLE NAMES IN GRID
                .Item(nRow, GARMEREXGridColumns.CourseSort) = Nothing
                .Item(nRow, GARMEREXGridColumns.TimeTee) = Nothing
                .Item(nRow, GARMEREXGridColumns.TeeTime) = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills grdPlayer from a fresh Summary table. With bNewRound True, it reloads the round
    ''' objects, clears all rows, writes every player in table order and then applies the chosen
    ''' sort. With False, it keeps the existing rows, finds each player's row by ID and rewrites
    ''' only the score columns, so the user's order and selection survive a save or refresh. The
    ''' caller's m_bLoading value is saved and restored in Finally; loading is held True in between
    ''' so row changes made here do not reload the scorecard.
    ''' </summary>
    Private Sub LoadGrid(ByVal bNewRound As Boolean)
        ' BEGIN TASK 122 OPTIMIZE GRID LOADING
        Dim bLoading As Boolean = m_bLoading
        ' END TASK 122

        Try
            m_bLoading = True
            SetWaitCursor(True)
            m_objTPP.Host.SetProgressBar("Loading Grid...", 0)
            If bNewRound Then
                LoadRoundObjects()
                m_objTPP.Host.SetProgressBar("Loading Grid...", 10)
            End If
            LoadRoundScoring()
            m_objTPP.Host.SetProgressBar("Loading Grid...", 20)

            ' the list sent back is the complete list of players
            Dim dt As DataTable = m_dsScore.Tables("Summary")
            Dim idxRow As Integer = 0
            Dim nRows As Integer = dt.Rows.Count
            Dim nTCourseIDLast As Integer = 0
            Dim objCourseLast As CCourse = Nothing
            ' BEGIN TASK 122 OPTIMIZE GRID LOADING
            Dim nFirstEmpty As Integer
            Dim drNew As Boolean
            ' END TASK 122
            With Me.grdPlayer
                .Redraw = False

                ' BEGIN TASK 186 ADD STARTING TIME AND TEE COLUMNS
                If bNewRound Then
                    ' The Today columns are visible only for rounds numbered other than 1.
                    drNew = m_objRound.Round <> 1
                    .Cols(GARMEREXGridColumns.Today).Visible = drNew
                    .Cols(GARMEREXGridColumns.TodayToPar).Visible = drNew
                    FlexGrid.Functions.SizeOneColumn(Me.grdPlayer, GARMEREXGridColumns.Player, False)
                End If
                ' END TASK 186

                ' BEGIN TASK 122 OPTIMIZE GRID LOADING
                If bNewRound Then
                    ' Setting the count to the header size first drops every old data row, so
                    ' growing it to Fixed + nRows gives blank rows for the new round.
                    .Rows.Count = .Rows.Fixed
                    .Rows.Count = .Rows.Fixed + nRows
                End If
                Dim nRow As Integer
                ' Marks every row as not yet processed and finds the first row without a positive
                ' ID. nFirstEmpty starts at 0, below Rows.Fixed, and that value means none was
                ' found.
                For nRow = .Rows.Fixed To .Rows.Count - 1
                    .Item(nRow, GARMEREXGridColumns.Done) = False
                    If nFirstEmpty < .Rows.Fixed AndAlso (.Item(nRow, GARMEREXGridColumns.ID) Is Nothing OrElse System.Convert.ToInt32(.Item(nRow, GARMEREXGridColumns.ID)) <= 0) Then
                        nFirstEmpty = nRow
                    End If
                Next
                ' END TASK 122
                Dim nRowNew As Integer

                Dim nID As Integer
                For Each row As DataRow In dt.Rows
                    nID = System.Convert.ToInt32(row("ID"))
                    ' BEGIN TASK 122 OPTIMIZE GRID LOADING
                    If bNewRound Then
                        nRowNew = .Rows.Fixed + idxRow
                    Else
                        ' When a player has no row yet, the first blank row is used; if none
                        ' remains, a row is appended. For example, with Rows.Count 30 and no blank
                        ' row, nFirstEmpty becomes 30, the count grows to 31 and the player goes
                        ' into row 30. The next unmatched player appends again.
                        nRowNew = .FindRow(nID, .Rows.Fixed, GARMEREXGridColumns.ID, False)
                        If nRowNew < .Rows.Fixed Then
                            If nFirstEmpty < .Rows.Fixed OrElse nFirstEmpty >= .Rows.Count Then
                                nFirstEmpty = .Rows.Count
                                .Rows.Count += 1
                            End If
                            nRowNew = nFirstEmpty
                            nFirstEmpty += 1
                        End If
                    End If
                    ' END TASK 122
                    .Item(nRowNew, GARMEREXGridColumns.ID) = nID
                    If bNewRound Then
                        LoadGridNewRow(nID, nRowNew, nTCourseIDLast, objCourseLast)
                    End If
                    LoadGridScore(nID, nRowNew, row)
                    .Item(nRowNew, GARMEREXGridColumns.Done) = True

                    idxRow += 1
                    ' Progress runs from 20 to 100 over the rows; with 40 rows, the tenth row
                    ' reports 20 + 80 * 10 / 40 = 40.
                    m_objTPP.Host.SetProgressBar("Loading Grid...", 20 + Convert.ToInt32(CDbl(80 * idxRow) / CDbl(nRows)))

                Next

                If bNewRound Then
                    ' Sorting and first-row selection follow only a new round; a refresh leaves
                    ' order and selection as they were.
                    PerformSort(GetScoringOrder, True, True)
                    If Me.grdPlayer.Rows.Count > grdPlayer.Rows.Fixed Then
                        Me.grdPlayer.Row = grdPlayer.Rows.Fixed
                    End If
                End If
            End With
            m_objTPP.Host.SetProgressBar("Loading Grid...", 100)
        Finally
            ' Runs even if loading fails, so the grid is never left with drawing switched off or
            ' the wait cursor held.
            Me.grdPlayer.AutoSizeRows()
            Me.grdPlayer.Redraw = True
            m_objTPP.Host.SetProgressBar(Nothing, 0)
            SetWaitCursor(False)
            ' BEGIN TASK 122 OPTIMIZE GRID LOADING
            m_bLoading = bLoading
            ' END TASK 122
        End Try
    End Sub

    ''' <summary>
    ''' Requests scoring for the current round and every round numbered at or below it. For current
    ''' round 3, the ID list holds the IDs of rounds 1, 2 and 3 in m_objRounds order.
    ''' </summary>
    Private Sub LoadRoundScoring()
        Dim alRounds As New Collections.ArrayList
        Dim objRound As CTournamentRound
        ' rounds up to the current one
        For Each objRound In m_objRounds
            If objRound.Round <= m_objRound.Round Then
                alRounds.Add(objRound.TournamentRoundID)
            End If
        Next
        Dim ids() As Integer = DirectCast(alRounds.ToArray(GetType(System.Int32)), Integer())
        ' do not filter rounds or holes for this view now
        m_dsScore = CStrokeScoring.PlayerStrokeScoring(m_objTPP.Tournament.TournamentID, ids, 0, True, False, False, True, False, False)
    End Sub

    ''' <summary>
    ''' Rebuilds the player-to-round-record map and the pairing table for m_objRound. Hashtable.Add
    ''' throws if two round records share a TournamentPlayerID.
    ''' </summary>
    Private Sub LoadRoundObjects()
        m_objTPRList = m_objRound.PlayerRounds
        m_objHashList = New Hashtable
        For Each objTPR As CTournamentPlayerRound In m_objTPRList
            m_objHashList.Add(objTPR.TournamentPlayerID, objTPR)
        Next
        m_dtPairing = CStrokeScoring.PlayerPairings(m_objTPP.Tournament.TournamentID, 0, m_objRound.TournamentRoundID, 0)
    End Sub

    ''' <summary>
    ''' Loads the selected row's player into the scorecard: name, status, and per-hole names, pars,
    ''' yards and scores, with arrays sized to RoundLength. A side-2 player starts at hole 10, so in
    ''' a 9-hole round index 0 holds hole 10 and index 8 holds hole 18. Holes with an X score are
    ''' passed as 9999, the marker Save reads back. It ends by clearing the changed flag, which Undo
    ''' relies on to discard edits.
    ''' </summary>
    Private Sub SelectPlayer()
        If Me.grdPlayer.Row >= Me.grdPlayer.Rows.Fixed Then
            Me.grpScorecard.Enabled = True
            Dim nID As Integer = Convert.ToInt32(Me.grdPlayer.Item(Me.grdPlayer.Row, GARMEREXGridColumns.ID))
            Dim szName As String = Me.grdPlayer.Item(Me.grdPlayer.Row, GARMEREXGridColumns.Player).ToString
            Me.grpScorecard.Text = szName
            Dim nStatus As Integer = Convert.ToInt32(Me.grdPlayer.Item(Me.grdPlayer.Row, GARMEREXGridColumns.Status))
            Me.cboStatus.Value = CType(nStatus, TPPStatus).ToString
            Me.scScore.ClearScores()
            'BEGIN TASK TPP-824 HOLE INFORMATION NOT REFRESHING PROPERLY
            Me.scScore.ClearCard()
            ' A player with no round record gets an empty card, and m_objScoreHoles is cleared so
            ' Save skips the hole update for them.
            If m_objHashList.ContainsKey(nID) Then
                Dim objTPR As CTournamentPlayerRound = DirectCast(m_objHashList(nID), CTournamentPlayerRound)
                m_objScoreHoles = objTPR.Holes
                Me.scScore.Side = objTPR.Side
                Dim nLen As Integer = CType(m_objRound.RoundLength, Integer)
                ' BEGIN TASK 295 SCORECARD NEEDS TO BE ZERO BASED EVEN IF HOLE INDEX IS NOT
                Dim nStartingHole As Integer = 1
                If objTPR.Side = 2 Then nStartingHole = 10
                Dim aScores(nLen - 1) As Integer
                Dim objCourseHoles As CCourseHoles = CType(m_objHashTee(objTPR.TournamentTeeID), CCourseHoles)
                Dim objCourseHoleNames As CCourseHoleNames = CType(m_objHashNames(objTPR.TournamentTeeID), CCourseHoleNames)
                Dim aPars(nLen - 1) As Integer
                Dim aYards(nLen - 1) As Integer
                Dim aNames(nLen - 1) As String
                For i As Integer = 0 To nLen - 1
                    Dim nHole As Integer = i + nStartingHole
                    ' END TASK 295
                    Dim objCourseHole As TPP.BusinessLayer.CCourseHole
                    If Not (objCourseHoles Is Nothing) Then
                        objCourseHole = objCourseHoles.Find(Convert.ToInt16(nHole))
                    End If
                    ' Holes missing from the tee's list show par and yards as 0.
                    If objCourseHole Is Nothing Then
                        aPars(i) = 0
                        aYards(i) = 0
                    Else
                        aPars(i) = objCourseHole.Par
                        aYards(i) = objCourseHole.Length
                    End If
                    If Not (objCourseHoleNames Is Nothing) Then
                        Dim objCourseHoleName As CCourseHoleName = objCourseHoleNames.Find(nHole)
                        If objCourseHoleName Is Nothing Then
                            aNames(i) = Nothing
                        Else
                            aNames(i) = objCourseHoleName.Name
                        End If
                    End If
                    If m_objScoreHoles.ScoreX(nHole) Then
                        aScores(i) = 9999
                    Else
                        aScores(i) = m_objScoreHoles.Score(nHole)
                    End If
                Next i

                Me.scScore.HoleNames = aNames
                Me.scScore.Pars = aPars
                Me.scScore.Yards = aYards
                Me.scScore.Scores = aScores

                'END TASK TPP-824
            Else
                m_objScoreHoles = Nothing
            End If
            ' BEGIN TASK 251 SETTING SCORE STARTING TEE FOR 1ST PARTIAL SCORER CAUSES PROBLEM
            Me.scScore.StartTee = Convert.ToInt32(Me.grdPlayer.Item(Me.grdPlayer.Row, GARMEREXGridColumns.Tee))
            ' END TASK 251
        Else
            Me.scScore.ClearScores()
            'BEGIN TASK TPP-824 CLEAR SCORE AND PARS IF NO PLAYER
            Me.scScore.ClearCard()
            'END TASK TPP-824
            Me.cboStatus.Value = TPPStatus.Active.ToString
            Me.grpScorecard.Text = Nothing
            Me.grpScorecard.Enabled = False
        End If
        SetChanged(False)
    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on to close, change rows or move to the next player:
    ''' nothing changed, the changes were saved, or the user chose not to save them. With auto-save
    ''' checked, no question is asked and the changes are saved. Cancel, or a Save that returns
    ''' False, keeps the caller where it is.
    ''' </summary>
    Private Function PromptChanges() As Boolean
        If m_bChanged Then
            Dim dlgRts As DialogResult
            If chkAutoSave.Checked Then
                dlgRts = DialogResult.Yes
            Else
                dlgRts = MessageBox.Show("Would you like to save your changes?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            End If
            Application.DoEvents()
            Select Case dlgRts
                Case DialogResult.Yes
                    Return Save()
                Case DialogResult.No
                    SetChanged(False)
                    Return True
                Case DialogResult.Cancel
                    Return False
            End Select
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Writes the selected player's status, return sequence and hole scores to the round record,
    ''' then refreshes the grid in place. It returns True only on that path. When nothing changed,
    ''' no row is selected or the player has no round record, it reaches its end and returns False.
    ''' The button panel and scorecard are disabled during the write and re-enabled in Finally.
    ''' </summary>
    Private Function Save() As Boolean
        If m_bChanged Then
            Try
                Me.pnlButtons.Enabled = False
                Me.grpScorecard.Enabled = False
                If Me.grdPlayer.Row >= Me.grdPlayer.Rows.Fixed Then
                    Dim nID As Integer = Convert.ToInt32(Me.grdPlayer.Item(Me.grdPlayer.Row, GARMEREXGridColumns.ID))
                    If m_objHashList.ContainsKey(nID) Then
                        Dim objTPR As CTournamentPlayerRound = DirectCast(m_objHashList(nID), CTournamentPlayerRound)
                        Dim eStatus As TPPStatus = DirectCast([Enum].Parse(GetType(TPPStatus), cboStatus.Value), TPPStatus)
                        If eStatus <> objTPR.Status Then
                            objTPR.Status = eStatus
                            objTPR.Update()
                        End If
                        ' BEGIN TASK 252 SET RETURN SEQUENCE WHEN PLAYER FINISHES
                        If scScore.CardCompleted Then
                            If objTPR.ReturnSequence = 0 Then objTPR.SetReturnSequence()
                        ElseIf objTPR.ReturnSequence <> 0 Then
                            objTPR.ReturnSequence = 0
                            objTPR.Update()
                        End If
                        ' END TASK 252
                        If Not (m_objScoreHoles Is Nothing) Then
                            Dim nStartingHole As Integer = 1
                            If objTPR.Side = 2 Then
                                nStartingHole = 10
                            End If
                            ' Scorecard values of 9999 or more mark an X hole, and values above
                            ' 9999 carry the stroke count on top, so 10003 is stored as an X with
                            ' score 4. A hole with no positive score and no X is removed if
                            ' present and never added.
                            Dim aScores() As Integer = Me.scScore.Scores
                            For i As Integer = 0 To aScores.Length - 1
                                Dim nHole As Integer = i + nStartingHole
                                Dim bX As Boolean = (aScores(i) >= 9999)
                                Dim nScore As Integer = aScores(i)
                                If bX AndAlso nScore > 9999 Then
                                    nScore = aScores(i) - 9999
                                End If

                                If m_objScoreHoles.Contains(nHole) Then
                                    If nScore <= 0 AndAlso bX = False Then
                                        m_objScoreHoles.Remove(nHole)
                                    Else
                                        m_objScoreHoles.Score(nHole) = nScore
                                        m_objScoreHoles.ScoreX(nHole) = bX
                                    End If
                                Else
                                    If nScore > 0 OrElse bX Then
                                        m_objScoreHoles.Add(nHole, nScore, bX)
                                    End If
                                End If
                            Next
                            ' Assigning the edited collection back to Holes hands the new scores
                            ' to the round record.
                            objTPR.Holes = m_objScoreHoles
                        End If
                        LoadRoundScoring()
                        ' LoadGrid(False) refreshes only the score columns, so the saved player's
                        ' row keeps its place.
                        LoadGrid(False)
                        SetChanged(False)
                        Return True
                    End If

                End If

            Finally
                Me.pnlButtons.Enabled = True
                Me.grpScorecard.Enabled = True
            End Try
        End If
    End Function

    ''' <summary>
    ''' After a Yes, saves the chosen status and empties the player's hole scores, then refreshes
    ''' the grid and reloads the scorecard. Holes are removed by number from 1 upward until the
    ''' collection is empty, so a side-2 card holding holes 10 to 18 is cleared once hole 18 is
    ''' removed.
    ''' </summary>
    Private Sub DeleteScore()
        If Me.grdPlayer.Row >= Me.grdPlayer.Rows.Fixed Then
            Dim dlgRts As DialogResult = MessageBox.Show(String.Format("Would you like to delete scores for {0}?", Me.grdPlayer.Item(Me.grdPlayer.Row, GARMEREXGridColumns.Player)), m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If dlgRts = DialogResult.Yes Then
                Application.DoEvents()
                Dim nID As Integer = Convert.ToInt32(Me.grdPlayer.Item(Me.grdPlayer.Row, GARMEREXGridColumns.ID))
                If m_objHashList.ContainsKey(nID) Then
                    Dim objTPR As CTournamentPlayerRound = DirectCast(m_objHashList(nID), CTournamentPlayerRound)
                    Dim eStatus As TPPStatus = DirectCast([Enum].Parse(GetType(TPPStatus), cboStatus.Value), TPPStatus)
                    If eStatus <> objTPR.Status Then
                        objTPR.Status = eStatus
                        objTPR.Update()
                    End If
                    If Not (m_objScoreHoles Is Nothing) Then
                        ' BEGIN TASK 251 SETTING SCORE STARTING TEE FOR 1ST PARTIAL SCORER CAUSES PROBLEM
                        Dim nHole As Integer = 1
                        While m_objScoreHoles.Count <> 0
                            m_objScoreHoles.Remove(nHole)
                            nHole += 1
                        End While
                        ' END TASK 251
                    End If
                    objTPR.Holes = m_objScoreHoles
                    LoadRoundScoring()
                    LoadGrid(False)
                    SetChanged(False)
                    SelectPlayer()
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' During loading this only records m_objRound. Afterwards, choosing a different round rebuilds
    ''' the grid, reloads the scorecard and stores the round number, which SetupForm reads when the
    ''' form next opens.
    ''' </summary>
    Private Sub cboRound_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged
        Dim objRound As CTournamentRound = cboRound.GetRound(m_objRounds)
        If m_objRound Is Nothing OrElse m_objRound.TournamentRoundID <> objRound.TournamentRoundID Then
            m_objRound = objRound
            If m_bLoading = False Then
                LoadGrid(True)
                SelectPlayer()
                CTPPScoringSettings.Round(m_objTPP) = m_objRound.Round
                ' BEGIN TASK 353 ABOVE HOLE DETAILS
                Me.grdPlayer.Focus()
                ' END TASK 353
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmScoring_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing is cancelled when PromptChanges returns False, meaning the user cancelled or the
        ' save returned False.
        e.Cancel = PromptChanges() = False
    End Sub

    Private Sub cboStatus_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStatus.SelectedIndexChanged
        SetChanged(True)
    End Sub

    Private Sub scScore_ScoreChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scScore.ScoreChanged
        SetChanged(True)
    End Sub

    Private Sub cmdUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUndo.Click
        ' Discards edits by reloading the scorecard from the stored round record.
        SelectPlayer()
        SetChanged(False)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Save()
    End Sub

    Private Sub cboShow_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboShow.SelectedIndexChanged
        If m_bLoading = False Then
            ' Re-sorts in ascending order for the chosen mode and adjusts the visible columns; the
            ' choice is not written to settings here.
            PerformSort(GetScoringOrder, True, True)
            ' BEGIN TASK 353 ABOVE HOLE DETAILS
            Me.grdPlayer.Focus()
            ' END TASK 353
        End If
    End Sub

    Private Sub grdPlayer_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdPlayer.BeforeRowColChange
        If Not (m_bLoading) Then
            ' Refuses the row change while unsaved edits are not resolved, so the scorecard always
            ' belongs to the selected row.
            e.Cancel = Not (PromptChanges())
        End If
    End Sub

    Private Sub grdPlayer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPlayer.Resize
        ' this is called the first time as grid is being inited
        If Me.grdPlayer.Cols.Count = mc_nCols Then
            FlexGrid.Functions.SizeOneColumn(Me.grdPlayer, GARMEREXGridColumns.Player)
        End If
    End Sub

    ''' <summary>
    ''' Takes over header-click sorting. The built-in sort is cancelled for every column except
    ''' Player, and each column is mapped to a comparer or a PerformSort mode: Thru and the Today
    ''' columns use the comparers above, and Total and its +/- sort by the integer RankSort. Columns
    ''' with no case are not sorted at all. m_bSorting stays True meanwhile, so row changes do not
    ''' load scorecards.
    ''' </summary>
    Private Sub grdPlayer_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdPlayer.BeforeSort
        Dim bLastColSort As Boolean = False
        m_bSorting = True
        e.Cancel = True

        Select Case e.Col
            Case GARMEREXGridColumns.Thru
                grdPlayer.Sort(New SortThru(e.Order = C1.Win.C1FlexGrid.SortFlags.Ascending))
            Case GARMEREXGridColumns.Today, GARMEREXGridColumns.TodayToPar
                ' BEGIN TASK 186 SORT SCORE NOT TODAY BY ALLOWING STARTER SCORER TO DO ALL HOLES AT ONCE
                grdPlayer.Sort(New SortScore(e.Col, e.Order = C1.Win.C1FlexGrid.SortFlags.Ascending))
                ' END TASK 186
            Case GARMEREXGridColumns.Total, GARMEREXGridColumns.TotalToPar
                ' BEGIN TASK 341 GROUP RESULTS FROM UI PUSH
                grdPlayer.Sort(e.Order, GARMEREXGridColumns.RankSort)
                ' END TASK 341
            Case GARMEREXGridColumns.Player
                ' Player is left to the grid's own sort, which grdPlayer_AfterSort finishes.
                e.Cancel = False
            Case GARMEREXGridColumns.TeeTime
                PerformSort(ScoreGroupSortOptions.StartingTee, e.Order = C1.Win.C1FlexGrid.SortFlags.Ascending, False)
                ' BEGIN TASK 186 ADD STARTING TIME AND TEE COLUMNS
            Case GARMEREXGridColumns.TimeTee
                PerformSort(ScoreGroupSortOptions.StartingTime, e.Order = C1.Win.C1FlexGrid.SortFlags.Ascending, False)
                ' END TASK 186
            Case GARMEREXGridColumns.Rank
                PerformSort(ScoreGroupSortOptions.Score, e.Order = C1.Win.C1FlexGrid.SortFlags.Ascending, False)
            Case GARMEREXGridColumns.EntryNumber
                PerformSort(ScoreGroupSortOptions.EntryNumber, e.Order = C1.Win.C1FlexGrid.SortFlags.Ascending, False)
            Case Else
                m_bSorting = False
        End Select
        If m_bSorting Then
            SetupRankMerging(e.Col = GARMEREXGridColumns.Rank)
        End If
        If e.Cancel AndAlso m_bSorting Then
            m_bSorting = False
            ' For sorts done here, the glyph, row heights and scroll position are set in this
            ' method, as grdPlayer_AfterSort does for the built-in sort.
            Me.grdPlayer.ShowSortAt(e.Order, e.Col)
            Me.grdPlayer.AutoSizeRows()
            Me.grdPlayer.ShowCell(Me.grdPlayer.Row, GARMEREXGridColumns.Player)
        End If

    End Sub

    ''' <summary>
    ''' Delete clears the selected player's scores. Navigation keys suspend scorecard loading until
    ''' grdPlayer_KeyUp, so holding a key does not load a card for every row passed.
    ''' </summary>
    Private Sub grdPlayer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdPlayer.KeyDown
        Select Case e.KeyCode
            Case Keys.Delete
                DeleteScore()
                e.Handled = True
            Case Keys.PageDown, Keys.PageUp, Keys.Up, Keys.Down
                m_bCancelLookup = True
        End Select
    End Sub

    Private Sub scScore_EnterPressed(ByVal sender As Object, ByVal e As System.EventArgs) Handles scScore.EnterPressed
        ' Enter on the scorecard saves or prompts, then moves to the next player unless already on
        ' the last row, and gives focus back to the grid.
        If PromptChanges() Then
            If Me.grdPlayer.Row < Me.grdPlayer.Rows.Count - 1 Then
                Me.grdPlayer.Row += 1
            End If
            Me.grdPlayer.Focus()
        End If
    End Sub

    Private Sub grdPlayer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdPlayer.KeyPress
        ' Enter in the grid advances the scorecard's hole instead of moving the row; marking the
        ' key handled keeps the grid from acting on it.
        If e.KeyChar = Convert.ToChar(13) Then
            e.Handled = True
            scScore.SetNextHole()
        End If
    End Sub
    Private Sub grdPlayer_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdPlayer.AfterRowColChange
        ' Loads the new row's scorecard except during a key-driven move, a load or a sort.
        If m_bCancelLookup = False AndAlso m_bLoading = False AndAlso m_bSorting = False AndAlso Me.grdPlayer.Row >= Me.grdPlayer.Rows.Fixed Then
            SelectPlayer()
        End If

    End Sub

    Private Sub grdPlayer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdPlayer.KeyUp
        Select Case e.KeyCode
            Case Keys.PageDown, Keys.PageUp, Keys.Up, Keys.Down
                m_bCancelLookup = False
                ' After a key-driven move ends, the scorecard for the row reached is loaded once.
                If m_bLoading = False AndAlso m_bSorting = False AndAlso Me.grdPlayer.Row >= Me.grdPlayer.Rows.Fixed Then
                    SelectPlayer()
                End If
        End Select
    End Sub

    Private Sub pnlButtons_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlButtons.MouseDown
        ' Alt with a right-click on the button panel reveals the auto-score button, then calls
        ' FormSizeChanged as SetupForm does.
        If e.Button = MouseButtons.Right AndAlso Control.ModifierKeys = Keys.Alt Then
            cmdAutoScore.Visible = True
            FormSizeChanged(Me, Nothing)
        End If
    End Sub
    ' BEGIN TASK 353 ABOVE HOLE DETAILS
    Private Sub chkAutoSave_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAutoSave.CheckedChanged
        ' Stores the auto-save choice only after loading, so the value SetupForm assigns from
        ' settings is not written back.
        If Not (m_bLoading) Then
            CTPPScoringSettings.AutoSave(m_objTPP) = chkAutoSave.Checked
            Me.grdPlayer.Focus()
        End If
    End Sub

    Private Sub grdPlayer_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdPlayer.AfterSort
        ' Finishes a built-in sort (the Player column): resizes rows, ends the sorting state and
        ' keeps the selected row in view.
        Me.grdPlayer.AutoSizeRows()
        m_bSorting = False
        Me.grdPlayer.ShowCell(Me.grdPlayer.Row, GARMEREXGridColumns.Player)
    End Sub

    Private Sub cmdAutoScore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAutoScore.Click
        ' Fills every player's holes in the current round with random scores after pending edits
        ' are resolved. Side 1 gets holes 1 to 9, side 2 gets holes 10 to 18, and any other side
        ' gets holes 1 to 18. A hole missing from the cached tee list counts as par 4. The grid,
        ' scorecard and buttons are disabled during the run, and Finally re-enables them and
        ' reloads the grid even if scoring fails, so scores written before a failure still show.
        If PromptChanges() Then

            Try
                m_objTPP.Host.SetProgressBar("Auto Scoring...", 0)
                Me.grpScorecard.Enabled = False
                Me.pnlButtons.Enabled = False
                Me.grdPlayer.Enabled = False
                Dim objRandom As Random = New Random
                Dim nCount As Integer = m_objTPRList.Count
                Dim nIdx As Integer = 0
                For Each objTPR As CTournamentPlayerRound In m_objTPRList

                    Dim objScoreHoles As CHoleScores = objTPR.Holes
                    Dim nStartingHole As Integer = 1
                    Dim nEndHole As Integer
                    If objTPR.Side = 2 Then
                        nStartingHole = 10
                    End If
                    If objTPR.Side = 1 Then
                        nEndHole = 9
                    Else
                        nEndHole = 18
                    End If
                    Dim objCourseHoles As CCourseHoles
                    If m_objHashTee.ContainsKey(objTPR.TournamentTeeID) Then
                        objCourseHoles = CType(m_objHashTee(objTPR.TournamentTeeID), CCourseHoles)
                    Else
                        objCourseHoles = Nothing
                    End If
                    For i As Integer = nStartingHole To nEndHole
                        Dim nPar As Integer
                        Dim objCourseHole As TPP.BusinessLayer.CCourseHole
                        If Not (objCourseHoles Is Nothing) Then
                            objCourseHole = objCourseHoles.Find(Convert.ToInt16(i))
                        End If
                        If objCourseHole Is Nothing Then
                            nPar = 4
                        Else
                            nPar = objCourseHole.Par
                        End If
                        ' NextDouble times 1000, rounded, gives 0 to 1000 and picks the score: 0
                        ' to 4 is two under par, 5 to 120 one under, 121 to 750 par, 751 to 900
                        ' one over, 901 to 980 two over, and 981 to 1000 three over. For example,
                        ' 0.4321 gives 432, which is a par.
                        Dim nAmount As Integer = Convert.ToInt32(objRandom.NextDouble * 1000)
                        Dim nScore As Integer
                        If nAmount < 5 Then
                            nScore = nPar - 2
                        ElseIf nAmount >= 5 AndAlso nAmount <= 120 Then
                            nScore = nPar - 1
                        ElseIf nAmount >= 121 AndAlso nAmount <= 750 Then
                            nScore = nPar
                        ElseIf nAmount >= 751 AndAlso nAmount <= 900 Then
                            nScore = nPar + 1
                        ElseIf nAmount >= 901 AndAlso nAmount <= 980 Then
                            nScore = nPar + 2
                        Else
                            nScore = nPar + 3
                        End If
                        ' Existing holes are overwritten and their X flag cleared; missing holes
                        ' are added.
                        If objScoreHoles.Contains(i) Then
                            objScoreHoles.Score(i) = nScore
                            objScoreHoles.ScoreX(i) = False
                        Else
                            objScoreHoles.Add(i, nScore, False)
                        End If
                    Next
                    objTPR.Holes = objScoreHoles
                    nIdx += 1
                    ' 100 * nIdx / nCount is a floating-point division before rounding, so 7 of 20
                    ' players reports 35.
                    m_objTPP.Host.SetProgressBar("Auto Scoring...", Convert.ToInt32(CDbl(100 * nIdx / nCount)))
                Next
            Finally
                m_objTPP.Host.SetProgressBar("Auto Scoring...", 100)
                Me.grpScorecard.Enabled = True
                Me.pnlButtons.Enabled = True
                Me.grdPlayer.Enabled = True
                LoadRoundScoring()
                LoadGrid(False)
                SelectPlayer()
                SetChanged(False)
                m_objTPP.Host.SetProgressBar(Nothing, 0)

            End Try

        End If
    End Sub

    Private Sub grdPlayer_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdPlayer.DoubleClick
        ' BEGIN TASK 243 SET SCORE BUT NOT NEXT PLAYER ON DOUBLE-CLICK
        If Me.grdPlayer.Row >= Me.grdPlayer.Rows.Fixed Then
            scScore.SetNextHole()
        End If
        ' END TASK 243
    End Sub
    Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
        ' Rebuilds the round records and pairings, then refreshes the grid in place with
        ' LoadGrid(False). Existing rows and their order are kept, while scores and round records
        ' come from the new load.
        Try
            Me.pnlButtons.Enabled = False
            LoadRoundObjects()
            LoadRoundScoring()
            LoadGrid(False)
            SelectPlayer()
        Finally
            Me.pnlButtons.Enabled = True
        End Try
    End Sub
End Class
