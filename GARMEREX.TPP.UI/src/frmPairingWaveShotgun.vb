' Lets the user set, for each shotgun wave of a tournament round, how many groups start on each of
' the 18 holes, and edit those counts in a grid. SetupForm stores the round, course and waves,
' builds the grid headers in SetupGrid, and then fills one row per wave through PopulateGrid,
' PopulateGridRow and GetGroupHoles. GetGroupHolesSide supplies the default spread when a wave has
' no stored counts, or when Restore or Reverse is clicked. Each edit updates the row's current
' total, and CheckData keeps OK enabled only while every row's totals match the wave's required
' group counts. Save then writes the grid back into the wave objects passed in.
Imports GARMEREXErrorHandling
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure

Imports Microsoft.VisualBasic
Imports C1.Win.C1FlexGrid

Public Class frmPairingWaveShotgun

    ''' <summary>
    ''' The number of hole columns, and the size of every per-hole count array; index n-1 holds hole
    ''' n.
    ''' </summary>
    Private Const mc_nHoles As Int32 = 18
    ''' <summary>
    ''' Three leading columns (wave, required groups, current groups) plus one column per hole.
    ''' </summary>
    Private Const mc_nCols As Int32 = 21
    ''' <summary>
    ''' Shows front-nine and back-nine totals together in nine-hole mode, e.g. 5 and 4 become "5/4".
    ''' </summary>
    Private Const mc_szFrontBackFormat As String = "{0}/{1}"
    ''' <summary>
    ''' Grid column indexes. Hole is the first hole column, so hole n is at Hole + n - 1 (hole 18 at
    ''' column 20).
    ''' </summary>
    Private Enum GARMEREXGridColumns
        WaveNumber = 0
        Groups = 1
        CurrentGroups = 2
        Hole = 3
    End Enum
    ''' <summary>
    ''' Hands off to SetupForm once the designer controls exist, because SetupForm writes to the
    ''' labels and the grid.
    ''' </summary>
    Public Sub New(ByVal objTournamentRound As CTournamentRound, ByVal objTournamentCourse As CTournamentCourse, ByRef objWaves As CPairingWavesInfo)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        SetupForm(objTournamentRound, objTournamentCourse, objWaves)
    End Sub
    ''' <summary>
    ''' True while SetupForm runs, so that StartEditing does not open an editor during loading.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' The caller's wave collection. Grid row r maps to item r minus the fixed row count, and Save
    ''' writes into it.
    ''' </summary>
    Private m_objWaves As CPairingWavesInfo
    ''' <summary>
    ''' The course's shotgun hole list, loaded and sorted on first use in GetGroupHolesSide and then
    ''' reused.
    ''' </summary>
    Private m_objCourseShotgun As CCourseShotgunHoles
    Private m_objTC As CTournamentCourse
    Private m_objTR As CTournamentRound
    ''' <summary>
    ''' Nine-hole mode, taken from the first wave only and applied to every row. It makes totals and
    ''' checks split into front (holes 1-9) and back (holes 10-18).
    ''' </summary>
    Dim m_b9 As Boolean

    ''' <summary>
    ''' The loading flag is set first and cleared last, so that grid events fired while populating
    ''' do not start editing.
    ''' </summary>
    Private Sub SetupForm(ByVal objTournamentRound As CTournamentRound, ByVal objTournamentCourse As CTournamentCourse, ByVal objWaves As CPairingWavesInfo)
        m_objTC = objTournamentCourse
        m_objTR = objTournamentRound
        m_bLoading = True
        m_objWaves = objWaves
        m_b9 = m_objWaves(0).NineHoles
        Me.lblRound.Text = RoundDescription(m_objTR)
        Me.lblCourse.Text = m_objTC.CourseObject.FullName()
        SetupGrid()
        PopulateGrid(False, False)
        m_bLoading = False
    End Sub
    ''' <summary>
    ''' Builds a default 18-slot count array for one side (front 1-9, back 10-18, or all 18). It
    ''' first gives one group to each hole in walk order until the side's group count is used up.
    ''' Any extra groups are then added one per hole, round-robin: course shotgun holes first in
    ''' their sorted order, then the remaining holes. Example: front side, 12 groups, no course
    ''' shotgun holes, forward walk gives holes 1-3 two groups each and holes 4-9 one each. A group
    ''' count of 0 returns all zeros.
    ''' </summary>
    Private Function GetGroupHolesSide(ByVal objWave As CPairingWaveInfo, ByVal nSide As TPPSide, ByVal bReverse As Boolean) As Int32()
        Dim nGroupCount As Int32
        Dim nGroupCountDefault As Int32
        Dim nHoles(mc_nHoles - 1) As Int32
        Dim nStartHole As Int32
        Dim nEndHole As Int32

        ' Back runs from 10 to 18, Front from 1 to 9 (18 \ 2), Side18 from 1 to 18.
        Select Case nSide
            Case TPPSide.Back
                nGroupCount = objWave.GroupCountBack
                nStartHole = 10
                nEndHole = mc_nHoles
            Case TPPSide.Front
                nGroupCount = objWave.GroupCountFront
                nStartHole = 1
                nEndHole = mc_nHoles \ 2
            Case TPPSide.Side18
                nGroupCount = objWave.GroupCount
                nStartHole = 1
                nEndHole = mc_nHoles
        End Select

        'initialize the objects that will help assign the holes to the groups
        If m_objCourseShotgun Is Nothing Then
            m_objCourseShotgun = m_objTC.CourseObject.ShotgunHoles()
            m_objCourseShotgun.Sort(New CShotgunHolesSort)
        End If

        ' Course shotgun holes inside this side's range come first in the list, so they receive
        ' the extra groups first.
        Dim HolesToAdd As New ArrayList
        For Each objCourseShotgunHole As CShotgunHole In m_objCourseShotgun
            If objCourseShotgunHole.Hole >= nStartHole AndAlso objCourseShotgunHole.Hole <= nEndHole Then
                HolesToAdd.Add(objCourseShotgunHole.Hole)
            End If
        Next

        'We need to create an array list to which we will sequentially add grouping holes
        Dim arrHoles As New ArrayList

        'This loop allows us to set the range of values used to identify the default group counts on a given 9
        Dim nHole, nTheHole, nHoleArrayElem As Int32

        ' The reverse walk keeps the side's first hole first, then counts down. For the front side
        ' this gives 1, 9, 8, ... 2, and for the back side 10, 18, 17, ... 11.
        If bReverse Then
            arrHoles.Add(nStartHole)
            For nHole = nEndHole To nStartHole + 1 Step -1
                arrHoles.Add(nHole)
            Next
        Else
            For nHole = nStartHole To nEndHole
                arrHoles.Add(nHole)
            Next
        End If

        ' Also appends each remaining hole to the round-robin list, so the While loop below always
        ' has every hole in range to cycle through.
        For Each nTheHole In arrHoles
            If Not HolesToAdd.Contains(nTheHole) Then
                HolesToAdd.Add(nTheHole)
            End If
            ' First pass: one group per hole in walk order, stopping once the side's count is
            ' reached.
            If nGroupCountDefault < nGroupCount Then
                nHoleArrayElem = nTheHole - 1
                nHoles(nHoleArrayElem) = 1
                nGroupCountDefault += 1
            End If
        Next

        ' Exit While leaves both loops as soon as the last group has been placed, even partway
        ' through a pass over the list.
        While (nGroupCountDefault < nGroupCount)

            For Each nTheHole In HolesToAdd
                nHoleArrayElem = nTheHole - 1
                nHoles(nHoleArrayElem) = nHoles(nHoleArrayElem) + 1
                nGroupCountDefault += 1
                If nGroupCountDefault >= nGroupCount Then
                    Exit While
                End If
            Next
        End While
        Return nHoles
    End Function
    ''' <summary>
    ''' Returns the 18 hole counts for a wave. Stored counts come from the wave's indexer, unless
    ''' defaults or reverse are requested. If the stored counts add up to 0, defaults are built
    ''' instead: front and back computed separately in nine-hole mode, or as one 18-hole side
    ''' otherwise.
    ''' </summary>
    Private Function GetGroupHoles(ByVal objWave As CPairingWaveInfo, ByVal bReverse As Boolean, ByVal bGetDefault As Boolean) As Int32()
        Dim nGroupCount As Int32
        Dim i As Int32
        Dim nHoles(mc_nHoles - 1) As Int32
        Dim nFront(8) As Int32
        Dim nBack(8) As Int32

        'If we're not applying defaults, then let's use the waves object to populate the nHoles array 
        If Not bGetDefault AndAlso Not bReverse Then
            For i = 1 To mc_nHoles
                nHoles(i - 1) = objWave(i)  'group count
                nGroupCount += nHoles(i - 1)
            Next
        End If

        'Only get defaults if we haven't set the groups from the waves object, 
        'or we're restoring the default values.

        If nGroupCount = 0 Then      'No Countback here because default doesn't depend on countback
            If m_b9 Then
                nFront = GetGroupHolesSide(objWave, TPPSide.Front, bReverse)
                nBack = GetGroupHolesSide(objWave, TPPSide.Back, bReverse)
                ' Front holds slots 0-8 and back holds slots 9-17, so each half is copied from its
                ' own array.
                nHoles = New Int32(mc_nHoles - 1) {}
                Array.Copy(nFront, 0, nHoles, 0, 9)
                Array.Copy(nBack, 9, nHoles, 9, 9)
            Else ' 18 hole
                nFront = GetGroupHolesSide(objWave, TPPSide.Side18, bReverse)
                Array.Copy(nFront, 0, nHoles, 0, mc_nHoles)
            End If
        End If

        Return nHoles

    End Function

    'Added after 7.4 Build: SC.COMM.43 This prompted a structure change
    'in the data at the wave level that is carried through all the way 
    'to the scoreboards.
    Private Sub PopulateGrid(ByVal bReverse As Boolean, ByVal bRestoreDefaults As Boolean)
        ' Writes one row per wave starting below the two fixed header rows. It then trims the row
        ' count and re-evaluates whether OK may be enabled.
        With grdHole
            Dim nRow As Int32
            .Redraw = False
            nRow = .Rows.Fixed
            For Each objWave As CPairingWaveInfo In m_objWaves
                PopulateGridRow(nRow, objWave, bReverse, bRestoreDefaults)
                nRow += 1
            Next
            ' Sets the row count to exactly the number of waves written.
            .Rows.Count = nRow

            CheckGroupCounts()
            .Redraw = True      'This should cause the grid to repaint.
        End With
    End Sub
    ''' <summary>
    ''' Fills one wave's row: wave number, 18 hole counts, the current total and the required total.
    ''' Front sums grid slots 0-8 and back sums 9-17. Nine-hole mode shows "front/back" strings,
    ''' otherwise plain totals.
    ''' </summary>
    Private Sub PopulateGridRow(ByVal nRow As Int32, ByVal objWave As CPairingWaveInfo, ByVal bReverse As Boolean, ByVal bRestoreDefaults As Boolean)
        Dim nBackGroups As Int32
        Dim nFrontGroups As Int32
        Dim nTotalGroups As Int32
        Dim nHoleGroups() As Int32
        Dim i As Int32
        With grdHole
            .Item(nRow, GARMEREXGridColumns.WaveNumber) = objWave.Wave
            nHoleGroups = GetGroupHoles(objWave, bReverse, bRestoreDefaults)
            nTotalGroups = 0
            For i = 0 To mc_nHoles - 1
                nTotalGroups += nHoleGroups(i)
                ' Index 8 is hole 9, the last front hole.
                If i <= 8 Then
                    nFrontGroups += nHoleGroups(i)
                Else
                    nBackGroups += nHoleGroups(i)
                End If
                .Item(nRow, GARMEREXGridColumns.Hole + i) = nHoleGroups(i)
            Next
            If m_b9 Then
                .Item(nRow, GARMEREXGridColumns.CurrentGroups) = String.Format(mc_szFrontBackFormat, nFrontGroups, nBackGroups)
                .Item(nRow, GARMEREXGridColumns.Groups) = String.Format(mc_szFrontBackFormat, objWave.GroupCountFront, objWave.GroupCountBack)
            Else
                .Item(nRow, GARMEREXGridColumns.CurrentGroups) = nTotalGroups
                .Item(nRow, GARMEREXGridColumns.Groups) = objWave.GroupCount
            End If
        End With
    End Sub
    ''' <summary>
    ''' Configures the grid: two fixed rows (row 0 holds the hole name, or the hole number when no
    ''' name exists; row 1 holds the par) and three fixed info columns. Each info column's header is
    ''' repeated in both fixed rows so that FixedOnly merging joins them.
    ''' </summary>
    Private Sub SetupGrid()

        Dim i As Int32
        Dim objHole As CCourseHole
        Dim objHoles As CCourseHoles
        Dim objNames As CCourseHoleNames
        Dim objTee As CCourseTee
        Dim objTees As CCourseTees
        With Me.grdHole
            .Redraw = False

            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus

            'Fixed rows=2 (Hole Number and Par)
            '          one for each wave
            .Rows.Fixed = 2
            ' One data row per wave below the fixed rows.
            .Rows.Count = .Rows.Fixed + m_objWaves.Count
            .Cols.Count = mc_nCols

            'Fixed columns are the first 3 columns
            .Cols.Fixed = 3

            ' The same caption in both fixed rows lets the two header cells merge vertically.
            With .Cols(GARMEREXGridColumns.WaveNumber)
                .DataType = GetType(Int32)
                .TextAlignFixed = CType(C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, C1.Win.C1FlexGrid.TextAlignEnum)
                grdHole.Item(0, .Index) = "Wave"
                grdHole.Item(1, .Index) = "Wave"
                .Width = 45
                .AllowMerging = True
            End With

            With .Cols(GARMEREXGridColumns.Groups)
                .DataType = GetType(String)
                .TextAlignFixed = CType(C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, C1.Win.C1FlexGrid.TextAlignEnum)
                .TextAlign = CType(C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, C1.Win.C1FlexGrid.TextAlignEnum)
                grdHole.Item(0, .Index) = "Groups"
                grdHole.Item(1, .Index) = "Groups"
                .Width = 45
                .AllowMerging = True
            End With

            With .Cols(GARMEREXGridColumns.CurrentGroups)
                .DataType = GetType(String)
                .TextAlignFixed = CType(C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, C1.Win.C1FlexGrid.TextAlignEnum)
                grdHole.Item(0, .Index) = "Current"
                grdHole.Item(1, .Index) = "Current"
                .Width = 45
                .AllowMerging = True
            End With

            'Get Tees as collection
            objTees = m_objTC.CourseObject.Tees
            'Object for all tees
            objTee = objTees(0)
            'Object for all holes in the tees
            objHoles = objTee.Holes

            'Object for all golf course hole names
            objNames = m_objTC.CourseObject.HoleNames()

            ' Par is read from the first tee's holes only. A hole that isn't found leaves its par
            ' cell empty.
            For i = 1 To mc_nHoles
                With .Cols(GARMEREXGridColumns.Hole + i - 1)
                    .DataType = GetType(Int32)
                    .Width = 30
                    'find the specific hole object in objHoles
                    objHole = objHoles.Find(Convert.ToInt16(i))
                    If objHole Is Nothing Then
                        grdHole.Item(1, .Index) = Nothing
                    Else
                        grdHole.Item(1, .Index) = objHole.Par
                    End If

                    'Find hole name for each hole
                    Dim objHoleName As CCourseHoleName
                    objHoleName = objNames.Find(i)

                    If objHoleName Is Nothing OrElse StringEmpty(objHoleName.Name) Then
                        'if no name found, use number
                        grdHole.Item(0, .Index) = i.ToString
                    Else
                        grdHole.Item(0, .Index) = objHoleName.Name
                    End If
                End With
            Next

            .Redraw = True
        End With
    End Sub

#Region " Private Methods "
    ''' <summary>
    ''' Puts the current cell straight into edit mode when focus moves to a hole cell of a wave row.
    ''' Info columns are skipped, and nothing happens while loading.
    ''' </summary>
    Private Sub StartEditing()
        If Not m_bLoading Then
            With Me.grdHole
                If .Row >= .Rows.Fixed And .Row < .Rows.Count Then
                    Select Case .Col
                        Case GARMEREXGridColumns.WaveNumber, _
                            GARMEREXGridColumns.Groups, _
                            GARMEREXGridColumns.CurrentGroups
                        Case Else
                            ' Pending messages are processed before and after opening the editor.
                            Application.DoEvents()
                            .StartEditing(.Row, .Col)
                            Application.DoEvents()
                    End Select
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Sums the grid's hole cells for one row over a side's hole range. Empty cells are skipped,
    ''' and a row of -1 gives 0. Example: back side sums hole columns for holes 10-18, i.e. grid
    ''' columns 12-20.
    ''' </summary>
    Private Function GetWaveGroupCountByRow(ByVal nRow As Int32, ByVal nSide As TPPSide) As Int32
        Dim nStartHole As Int32
        Dim nEndHole As Int32
        Dim v As Object
        Dim i As Int32
        Dim nGroups As Int32

        Select Case nSide
            Case TPPSide.Back
                nStartHole = 10
                nEndHole = mc_nHoles
            Case TPPSide.Front
                nStartHole = 1
                nEndHole = mc_nHoles \ 2
            Case TPPSide.Side18
                nStartHole = 1
                nEndHole = mc_nHoles
        End Select


        With grdHole
            If nRow > -1 Then
                For i = nStartHole To nEndHole
                    v = .Item(nRow, GARMEREXGridColumns.Hole + i - 1)
                    If Not v Is Nothing Then
                        nGroups += Convert.ToInt32(v)
                    End If
                Next
            End If
        End With
        Return nGroups
    End Function
    ''' <summary>
    ''' Finds the row whose wave column exactly matches the wave number. A missing wave gives row -1
    ''' and therefore a count of 0.
    ''' </summary>
    Private Function GetWaveGroupCount(ByVal nWave As Int32, ByVal nSide As TPPSide) As Int32

        Dim nRow As Int32
        nRow = grdHole.FindRow(nWave.ToString, grdHole.Rows.Fixed, 0, False, True, False)
        Return GetWaveGroupCountByRow(nRow, nSide)

    End Function

    ''' <summary>
    ''' True only when every wave row's grid totals equal the wave's required counts: front and back
    ''' each in nine-hole mode, the 18-hole total otherwise. It stops at the first mismatch. With no
    ''' wave rows it returns False.
    ''' </summary>
    Private Function CheckData() As Boolean
        Dim bGroupCount As Boolean
        Dim nGroupCount As Int32
        Dim objWave As CPairingWaveInfo
        Dim i As Int32
        With Me.grdHole
            'loop through rows to get hole for this corresponding row
            For i = .Rows.Fixed To .Rows.Count - 1

                ' Assumes rows are in the same order as m_objWaves, as PopulateGrid writes them.
                objWave = m_objWaves.Item(i - .Rows.Fixed)

                If m_b9 Then

                    nGroupCount = GetWaveGroupCountByRow(i, TPPSide.Front)
                    bGroupCount = (nGroupCount = objWave.GroupCountFront)

                    If bGroupCount Then
                        nGroupCount = GetWaveGroupCountByRow(i, TPPSide.Back)
                        bGroupCount = (nGroupCount = objWave.GroupCountBack)
                    End If

                Else
                    bGroupCount = (GetWaveGroupCountByRow(i, TPPSide.Side18) = objWave.GroupCount)
                End If

                If Not bGroupCount Then
                    Exit For
                End If
            Next
        End With
        Return bGroupCount
    End Function
    ''' <summary>
    ''' Enables OK only while CheckData passes. It is called after every population, edit and copy.
    ''' </summary>
    Private Sub CheckGroupCounts()
        cmdOK.Enabled = CheckData()
    End Sub

    ''' <summary>
    ''' Copies each row's 18 grid values into the wave found by the number in the wave column,
    ''' through the wave's hole indexer. Rows are matched by wave number here, not by position.
    ''' </summary>
    Private Function Save() As Boolean
        Dim nThisHole As Int32
        Dim nHole As Int32
        Dim objWave As CPairingWaveInfo
        Dim y As Int32
        Dim x As Int32
        Dim objWaveShotgunHoles As CPairingWaveShotgunHoles
        SetWaitCursor(True)
        With grdHole
            'loop through rows to get hole for this corresponding row
            For y = .Rows.Fixed To .Rows.Count - 1
                'First Get The Wave. 
                nThisHole = Convert.ToInt32(.Item(y, 0))
                ' The wave is looked up by number.
                objWave = m_objWaves.Find(nThisHole)

                'Loop through all hole groups for this wave
                For x = 1 To mc_nHoles
                    'Get each grid Value in the row and column
                    nHole = Convert.ToInt32(.Item(y, GARMEREXGridColumns.Hole + x - 1))
                    'set the value in the course hole shotgun object
                    objWave(x) = nHole
                Next
            Next
        End With

        ' Always reports success. OK is only enabled after CheckData has passed.
        Return True

    End Function

    ''' <summary>
    ''' Lets the user pick another round's pairing and copies every wave with a matching wave number
    ''' into this form's waves. It then redisplays those rows from the copied stored counts. Waves
    ''' with no match are ignored, and nothing changes if the dialog is cancelled or shows no
    ''' rounds.
    ''' </summary>
    Private Sub CopyFromRound()

        Dim objPairing As CPairing

        Dim frm As New frmPairingSelection(ctlPairingSelection.RoundTypes.All, Nothing)
        ' LoadedOK false means no selectable rounds, so the user gets a message and objPairing
        ' stays Nothing.
        If frm.LoadedOK Then
            If SetupModalDialog(frm, False) = DialogResult.OK Then
                objPairing = frm.Pairing
            End If
        Else
            MessageBox.Show("There are no rounds with waves configured for Shotgun Pairings.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        ' The selection form is closed and disposed whether or not a pairing was chosen.
        Application.DoEvents()
        frm.Close()
        frm.Dispose()
        frm = Nothing

        'check to see if the user has actually selected something
        If Not objPairing Is Nothing Then
            SetWaitCursor(True)

            Dim objwave As CPairingWaveInfo
            With grdHole
                Dim nrow As Int32
                Dim wave As CPairingWave
                .Redraw = False
                'For Each wave in pairing
                Dim waves As CPairingWaves = objPairing.Waves
                For Each wave In waves

                    objwave = m_objWaves.Find(wave.Wave)
                    If Not IsNothing(objwave) Then
                        objwave.CopyFromWave(wave)
                        nrow = grdHole.FindRow(wave.Wave.ToString, grdHole.Rows.Fixed, 0, False, True, False)
                        If nrow > -1 Then
                            ' Passing False, False shows the counts just copied into the wave, not
                            ' defaults.
                            PopulateGridRow(nrow, objwave, False, False)
                        End If
                    End If
                Next
                ' Copied counts may not match this round's required totals, so the OK state is
                ' rechecked.
                CheckGroupCounts()
                .Redraw = True
            End With


            SetWaitCursor(False)
        End If

    End Sub

#End Region

#Region "Event Handlers"
    Private Sub grdHole_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdHole.RowColChange
        StartEditing()
    End Sub

    ''' <summary>
    ''' Rejects an edit that parses to a negative integer. Integer style allows a leading sign and
    ''' surrounding spaces.
    ''' </summary>
    Private Sub grdHole_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdHole.ValidateEdit
        Dim nGroupCount As Int32
        With grdHole
            Dim szGroupCount As String
            szGroupCount = .Editor.Text
            If Not (szGroupCount Is Nothing) AndAlso szGroupCount.Length > 0 Then        'if value passed, check boundary values
                Dim dResult As Double
                If Double.TryParse(szGroupCount, Globalization.NumberStyles.Integer, Globalization.NumberFormatInfo.CurrentInfo, dResult) AndAlso dResult >= Integer.MinValue AndAlso dResult <= Integer.MaxValue Then     'got a valid double
                    nGroupCount = Convert.ToInt32(dResult)
                    e.Cancel = (nGroupCount < 0)
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Wave, required and current columns are display-only, so edits there are cancelled.
    ''' </summary>
    Private Sub grdHole_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdHole.BeforeEdit
        Select Case e.Col
            Case GARMEREXGridColumns.WaveNumber, _
                GARMEREXGridColumns.Groups, _
                GARMEREXGridColumns.CurrentGroups
                e.Cancel = True
        End Select
    End Sub
    ''' <summary>
    ''' Rechecks totals once an edit is committed.
    ''' </summary>
    Private Sub grdHole_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdHole.AfterEdit
        CheckGroupCounts()
    End Sub

    ''' <summary>
    ''' Seeds the text editor with the cell's current value.
    ''' </summary>
    Private Sub grdHole_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdHole.SetupEditor
        'Load Textbox with proper length value
        With CType(grdHole.Editor, TextBox)
            ' Only one character can be typed, so a typed count is a single digit from 0 to 9.
            .MaxLength = 1
            .Text = Convert.ToString(grdHole.Item(e.Row, e.Col))
        End With
    End Sub
    ''' <summary>
    ''' Runs as the user types. It writes the parsed value into the cell at once, so the current
    ''' totals and the OK state follow each keystroke before the edit is committed.
    ''' </summary>
    Private Sub grdHole_ChangeEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdHole.ChangeEdit
        Dim nCurrentGroupCount As Int32
        Dim nOtherGroupCount As Int32
        Dim nGroupCount As Int32
        With grdHole
            If Not (.Editor Is Nothing) Then
                Dim szGroupCount As String
                szGroupCount = .Editor.Text
                If Not (szGroupCount Is Nothing) AndAlso szGroupCount.Length > 0 Then        'if value passed, check boundary values
                    Dim dResult As Double
                    If Double.TryParse(szGroupCount, Globalization.NumberStyles.Integer, Globalization.NumberFormatInfo.CurrentInfo, dResult) AndAlso dResult >= Integer.MinValue AndAlso dResult <= Integer.MaxValue Then     'got a valid double
                        nGroupCount = Convert.ToInt32(dResult)
                        ' Stored immediately, so that GetWaveGroupCountByRow below sees the new
                        ' value.
                        .Item(.Row, .Col) = nGroupCount
                    End If
                End If
            End If
            ' The current column is rebuilt from the grid itself, as "front/back" in nine-hole
            ' mode and as the 18-hole total otherwise.
            If (m_b9 = True) Then
                nCurrentGroupCount = GetWaveGroupCountByRow(.Row, TPPSide.Front)
                nOtherGroupCount = GetWaveGroupCountByRow(.Row, TPPSide.Back)
                .Item(.Row, GARMEREXGridColumns.CurrentGroups) = String.Format(mc_szFrontBackFormat, nCurrentGroupCount, nOtherGroupCount)
            Else
                nCurrentGroupCount = GetWaveGroupCountByRow(.Row, TPPSide.Side18)
                .Item(.Row, GARMEREXGridColumns.CurrentGroups) = nCurrentGroupCount
            End If
            CheckGroupCounts()
        End With
    End Sub
    ''' <summary>
    ''' Closes with OK only after Save has written the grid into the waves.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If (Save() = True) Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
    ''' <summary>
    ''' Discards stored and edited counts and refills every row with the forward default spread.
    ''' </summary>
    Private Sub cmdRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestore.Click
        PopulateGrid(False, True)
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        CopyFromRound()
    End Sub

    Private Sub grdHole_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdHole.Enter
        StartEditing()
    End Sub
    ''' <summary>
    ''' Refills every row with defaults built in reverse hole order, e.g. front-side single groups
    ''' go to 1, 9, 8 and onward rather than 1, 2, 3.
    ''' </summary>
    Private Sub cmdReverse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReverse.Click
        PopulateGrid(True, True)
    End Sub

#End Region

End Class
