' Lets the user move each pairing group of one wave of a chosen pairing to a new start time,
' 36-hole time, tee and sub-tee. SetupForm loads the tournament's pairings and picks the last-used
' pairing or the first one. It then builds the grid columns, and PopulateGrid fills one row per
' group of the current wave. Save walks the rows and writes back only groups whose values differ,
' then refreshes the Old columns. m_bLoading mutes the grid and selector event handlers while data
' is loaded, and m_bChanges decides whether closing or switching pairing or wave first asks to
' save.
Option Compare Text
Option Strict On
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure.FlexGrid.Functions
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.TPP.BusinessLayer
Imports System.Collections.Specialized

Public Class frmPairingReassign
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Private m_objPairings As CPairings
    Private m_objPairing As CPairing
    Private m_objPairingGroups As CPairingGroups
    Private m_objWave As CPairingWave
    ''' <summary>
    ''' True while SetupForm, SetupGrid or PopulateGrid run, so RowColChange and the selector change
    ''' events do nothing during programmatic updates.
    ''' </summary>
    Private m_bLoading As Boolean
    Private m_bChanges As Boolean
    ''' <summary>
    ''' Set by PopulateGrid from the current pairing; it shows or hides both 36-hole columns and
    ''' tells Save whether to read and write Time36.
    ''' </summary>
    Private m_bFinal36 As Boolean
    Private m_objNames As CCourseHoleNames

    ''' <summary>
    ''' Must equal the number of entries in GARMEREXGridColumns, whose values are the grid column
    ''' indices.
    ''' </summary>
    Private mc_nCols As Integer = 9
    Protected Enum GARMEREXGridColumns
        PairingGroup = 0
        OldTime = 1
        OldTime36 = 2
        OldTee = 3
        NewTime = 4
        NewTime36 = 5
        NewTee = 6
        NewTeeSub = 7
        PairingGroupID = 8
    End Enum

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        SetupForm()
    End Sub

    ''' <summary>
    ''' True when the tournament has at least one pairing; SetupForm relies on this before falling
    ''' back to Item(0).
    ''' </summary>
    Public Function LoadedOK() As Boolean
        If m_objPairings.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Opens the cell editor as soon as the cursor lands on one of the four New columns, so the
    ''' user can type without a click.
    ''' </summary>
    Private Sub StartEditing()
        If m_bLoading Then Exit Sub
        With grdReassign
            ' Skips header rows and positions past the last row, which can occur while rows are
            ' being rebuilt.
            If .Row < .Rows.Fixed Or .Row > .Rows.Count - 1 Then
                Exit Sub
            End If
            Select Case .Col
                Case GARMEREXGridColumns.NewTime, _
                        GARMEREXGridColumns.NewTime36, _
                        GARMEREXGridColumns.NewTee, _
                        GARMEREXGridColumns.NewTeeSub
                    .StartEditing(.Row, .Col)
            End Select
        End With
    End Sub
    Protected Property Changes() As Boolean
        Get
            Return m_bChanges
        End Get
        Set(ByVal Value As Boolean)
            m_bChanges = Value
        End Set
    End Property

    ''' <summary>
    ''' Form start-up: load pairings, pick one, build grid columns, then fill rows; it does nothing
    ''' further when there are no pairings.
    ''' </summary>
    Private Sub SetupForm()
        m_bLoading = True
        SetWaitCursor(True)
        m_objPairings = g_objTournament.Pairings()
        psSelect.SetupControl(m_objPairings, ctlPairingSelection.RoundTypes.All, False)
        m_bChanges = False
        SetWaitCursor(False)

        If LoadedOK() Then
            ' Menu items are disabled while this form is open and re-enabled in the Closed
            ' handler.
            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
            Dim nPairingID As Integer = PairingIDLastUsed()

            ' Reopens the pairing saved by the last Save; if it no longer exists, the first
            ' pairing is used.
            m_objPairing = m_objPairings.Find(nPairingID)
            If m_objPairing Is Nothing Then
                m_objPairing = m_objPairings.Item(0)
            End If
            m_objNames = m_objPairing.TournamentCourse.CourseObject.HoleNames
            SetupGrid()
            psSelect.Pairing = m_objPairing
            ' Always starts on the pairing's first wave; the selector is set to match so
            ' WaveChanged sees no difference.
            m_objWave = m_objPairing.Waves.Item(0)
            psSelect.WaveNumber = m_objWave.Wave

            Call PopulateGrid()

        End If

        m_bLoading = False
    End Sub
    ''' <summary>
    ''' Returns True on success and rethrows any error, so callers never see a False result; the
    ''' Finally block re-enables the buttons either way.
    ''' </summary>
    Private Function Save() As Boolean
        Dim sText As String = "Saving..."
        Dim dtTime As DateTime
        Dim dtTime36 As DateTime
        Dim nTee As Integer
        Dim sTeeSub As String
        Try
            With Me.pnlButtons
                .Enabled = False
            End With

            SetWaitCursor(True)
            SetProgressBar(sText, 0)

            Dim objPG As CPairingGroup
            With grdReassign
                Dim nRow As Integer
                For nRow = .Rows.Fixed To .Rows.Count - 1
                    ' The hidden PairingGroupID column links each row back to its group object, so
                    ' row order after sorting does not matter.
                    objPG = m_objPairingGroups.Find(Integer.Parse( _
                        .Item(nRow, CInt(GARMEREXGridColumns.PairingGroupID)).ToString), TPPPairingGroupFind.ID)
                    dtTime = System.Convert.ToDateTime(.Item(nRow, CInt(GARMEREXGridColumns.NewTime)))
                    ' When the 36-hole columns are hidden, dtTime36 keeps its default and is
                    ' neither compared nor stored.
                    If m_bFinal36 Then
                        dtTime36 = System.Convert.ToDateTime(.Item(nRow, CInt(GARMEREXGridColumns.NewTime36)))
                    End If
                    nTee = System.Convert.ToInt32(.Item(nRow, CInt(GARMEREXGridColumns.NewTee)))
                    sTeeSub = System.Convert.ToString(.Item(nRow, CInt(GARMEREXGridColumns.NewTeeSub)))
                    ' A group is only updated when its time, 36-hole time, tee or sub-tee differs
                    ' from the stored values.
                    If (objPG.Time <> dtTime OrElse nTee <> objPG.Tee) OrElse _
                            sTeeSub <> objPG.SubTee OrElse _
                            (m_bFinal36 AndAlso objPG.Time36 <> dtTime36) Then
                        With objPG
                            .Time = dtTime
                            If m_bFinal36 Then
                                .Time36 = dtTime36
                            End If
                            .Tee = nTee
                            .SubTee = sTeeSub
                            .Update()
                        End With
                    End If

                    ' Copies the saved values into the read-only Old columns so the grid shows the
                    ' stored state after Apply.
                    .Item(nRow, CInt(GARMEREXGridColumns.OldTime)) = FormatTimeString(dtTime)
                    If m_bFinal36 Then
                        .Item(nRow, CInt(GARMEREXGridColumns.OldTime36)) = FormatTimeString(dtTime36)
                    End If
                    .Item(nRow, CInt(GARMEREXGridColumns.OldTee)) = objPG.TeeDisplay
                    ' Percentage over data rows, e.g. one fixed row plus 4 groups gives Rows.Count
                    ' 5; row 2 gives 200/4 = 50, and the last row gives 100.
                    SetProgressBar(sText, CInt((nRow * 100) / (.Rows.Count - 1)))


                Next

            End With

            ' Remembered so the next time the form opens, SetupForm selects this pairing.
            PairingIDLastUsed = m_objWave.Pairing.PairingID
            m_bChanges = False
            Return True
        Catch ex As Exception
            Throw (ex)
        Finally
            With Me.pnlButtons
                .Enabled = True
            End With
            SetProgressBar(Nothing, 0) ' end progress bar
            SetWaitCursor(False)
        End Try
    End Function
    ''' <summary>
    ''' Builds the display map for the New Tee column: keys are tee numbers 1 to 18 as strings, and
    ''' values are the course's hole names, falling back to the number when a hole has no name (e.g.
    ''' hole 10 without a name shows "10").
    ''' </summary>
    Private Sub SetNewTeeDataMap()
        Dim lsData As New ListDictionary
        Dim objName As CCourseHoleName
        Dim n As Integer
        For n = 1 To 18
            objName = m_objNames.Find(n)
            If objName Is Nothing OrElse StringEmpty(objName.Name) Then
                lsData.Add(n.ToString, n.ToString)
            Else
                lsData.Add(n.ToString, objName.Name)
            End If
        Next
        grdReassign.Cols(GARMEREXGridColumns.NewTee).DataMap = lsData
    End Sub

    ''' <summary>
    ''' Rebuilds every grid row from the current wave's groups; it must run after SetupGrid, because
    ''' it writes by column index and assumes exactly one fixed row.
    ''' </summary>
    Private Function PopulateGrid() As Boolean
        Dim sText As String = "Loading..."
        Dim nCount As Integer, nIndex As Integer
        Dim nRow As Integer
        Dim objPG As CPairingGroup
        Dim m_objMatches As CMatches = Nothing
        Dim m_objPlayers As CTournamentPlayers = Nothing
        Dim m_objTeams As CTeams = Nothing
        m_bLoading = True

        ' load object and find out how many there are
        m_objPairingGroups = m_objWave.Groups
        nCount = m_objPairingGroups.Count() ' number of groups in array

        Call SetProgressBar(sText, 0) ' initailize progress bar

        ' Picks the collections PairingGroupMemberDisplay uses to describe each group's members;
        ' the ones not set for this pairing type stay Nothing.
        Select Case m_objPairing.Type
            Case TPPPairingTypes.Players
                m_objPlayers = g_objTournament.Players
            Case TPPPairingTypes.Teams
                If m_objPairing.TeamGroup IsNot Nothing Then
                    m_objTeams = m_objPairing.TeamGroup.Teams
                End If
            Case TPPPairingTypes.Match
                Dim objMGR As CMatchGroupRound
                ' Match pairings get both their matches and, depending on the match group, either
                ' tournament players or the flight's teams.
                objMGR = FindMatchGroupRoundByPairingID(m_objPairing.PairingID)
                If Not objMGR Is Nothing Then
                    m_objMatches = objMGR.Matches
                    If objMGR.MatchGroup.Players Then
                        m_objPlayers = g_objTournament.Players
                    Else
                        m_objTeams = objMGR.MatchGroup.Flight.FlightGroup.TeamGroup.Teams
                    End If
                End If
        End Select
        ' store in grid
        With grdReassign
            .Redraw = False
            ' Dropping to the fixed rows first clears old content before the new row count is
            ' applied.
            .Rows.Count = .Rows.Fixed ' start off with empty grid
            .Rows.Count = .Rows.Fixed + nCount ' add rows to hold items
            Call SetNewTeeDataMap()

            For nIndex = 0 To nCount - 1

                ' Row index is offset by one for the single header row set in SetupGrid.
                nRow = nIndex + 1
                objPG = m_objPairingGroups.Item(nIndex) ' get item
                .Item(nRow, GARMEREXGridColumns.PairingGroupID) = objPG.PairingGroupID
                .Item(nRow, CInt(GARMEREXGridColumns.PairingGroup)) = PairingGroupMemberDisplay(objPG, _
                        m_objPlayers, m_objTeams, m_objMatches)
                .Item(nRow, GARMEREXGridColumns.OldTee) = objPG.TeeDisplay
                .Item(nRow, GARMEREXGridColumns.NewTee) = objPG.Tee
                .Item(nRow, GARMEREXGridColumns.NewTeeSub) = objPG.SubTee
                .Item(nRow, GARMEREXGridColumns.OldTime) = FormatTimeString(objPG.Time)
                .Item(nRow, GARMEREXGridColumns.OldTime36) = FormatTimeString(objPG.Time36)
                .Item(nRow, CInt(GARMEREXGridColumns.NewTime)) = objPG.Time
                .Item(nRow, CInt(GARMEREXGridColumns.NewTime36)) = objPG.Time36
                ' Progress per group, e.g. with 4 groups, row 1 gives 25 and row 4 gives 100; 0
                ' groups skips the loop entirely.
                Call SetProgressBar(sText, CInt((nRow * 100) / nCount))

            Next
            ' Computed after the rows are filled; Save also depends on this flag, so it must be
            ' set before any save.
            m_bFinal36 = PairingMatchPlayFinal36(m_objWave.Pairing)

            .Cols(CInt(GARMEREXGridColumns.NewTime36)).Visible = m_bFinal36
            .Cols(GARMEREXGridColumns.OldTime36).Visible = m_bFinal36
            SizeOneColumn(grdReassign, 0)
            ' autosize rows and clear proportional by setting rowheight series
            .AutoSizeRows()
            Dim j As Integer
            For j = .Rows.Fixed To .Rows.Count - 1
                ' Copying the displayed height into Height fixes each autosized row at that size.
                .Rows.Item(j).Height = .Rows.Item(j).HeightDisplay
            Next
            .Redraw = True
        End With

        ' Loading values into the grid does not count as a user change.
        m_bChanges = False ' we changed things above so this has to be reset
        Call SetProgressBar(Nothing, 0) ' end progress bar
        m_bLoading = False ' set this to False so executable code can run
    End Function

    ''' <summary>
    ''' Defines the grid layout once: one header row and nine columns, of which the first four
    ''' (group, old times, old tee) are fixed, and the group ID column is hidden.
    ''' </summary>
    Private Sub SetupGrid()
        m_bLoading = True

        With grdReassign
            .Redraw = False
            .ExtendLastCol = True
            .Rows.MinSize = 35
            .Rows.Count = .Rows.Fixed
            .SelectionMode = SelectionModeEnum.Cell
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.Custom
            .AllowResizing = AllowResizingEnum.Both
            .AllowSorting = AllowSortingEnum.Free
            .HighLight = HighLightEnum.WithFocus
            ' allow 1 fixed rows
            .Rows.Fixed = 1
            .Rows.Count = 1
            ' allow 4 fixed columns
            .Cols.Count = mc_nCols
            ' The fixed columns match the read-only columns; BeforeEdit also cancels edits outside
            ' the New columns.
            .Cols.Fixed = 4

            With .Cols(CInt(GARMEREXGridColumns.PairingGroupID))
                .Visible = False
                .DataType = GetType(System.Int32)
            End With

            ' Identify the Reassign Columns
            ' Pairing Group Display
            With .Cols(GARMEREXGridColumns.PairingGroup)
                    .DataType = GetType(System.String)
                    .Caption = "Group"
                    .Style.WordWrap = True

            End With
            ' Old Tee
            With .Cols(CInt(GARMEREXGridColumns.OldTee))
                .DataType = GetType(System.String)
                .Caption = "Old Tee"
                .Style.WordWrap = True
                .Width = 60
            End With
            ' Old Time
            With .Cols(GARMEREXGridColumns.OldTime)
                .DataType = GetType(System.String)
                .Caption = "Old Time"
                .Style.WordWrap = True
                .Width = 70
            End With
            'Original Time 36
            With .Cols(CInt(GARMEREXGridColumns.OldTime36))
                .DataType = GetType(System.String)
                .Caption = "Time (36)"
                .Style.WordWrap = True
                .Width = 70
            End With

            With .Cols(CInt(GARMEREXGridColumns.NewTee))
                .DataType = GetType(System.String)
                .Caption = "New Tee"
                .Style.WordWrap = True
                .Width = 60
                ' New Tee and its sub-tee share the caption "New Tee"; with merging allowed on
                ' both columns and on header row 0, the two header cells can appear as one.
                .AllowMerging = True
            End With
            With .Cols(CInt(GARMEREXGridColumns.NewTeeSub))
                .DataType = GetType(System.String)
                .Caption = "New Tee"
                .Style.WordWrap = True
                .Width = 30
                .AllowMerging = True
                ' The leading empty item lets the sub-tee be cleared.
                .ComboList = "|A|B|C"
            End With
            .Rows(0).AllowMerging = True

            'new Time
            With .Cols(CInt(GARMEREXGridColumns.NewTime))
                .DataType = GetType(System.DateTime)
                .Format = "h:mm tt"
                .Caption = "New Time"
                .Style.WordWrap = True
                .Width = 70
                ' A date editor per time column; SetupEditor adjusts it each time editing starts.
                .Editor = New C1.Win.C1Input.C1DateEdit
            End With
            'new Time 36
            With .Cols(CInt(GARMEREXGridColumns.NewTime36))
                .DataType = GetType(System.DateTime)
                .Format = "h:mm tt"
                .Caption = "Time (36)"
                .Style.WordWrap = True
                .Width = 70
                .Editor = New C1.Win.C1Input.C1DateEdit
            End With
            

            ' Adjust width of pairing player column
            SizeOneColumn(grdReassign, GARMEREXGridColumns.PairingGroup)
            .Redraw = True
        End With
        m_bLoading = False ' set this to False so executable code can run
    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on: after a successful save, after the user discards
    ''' changes, or when nothing changed; Cancel returns False.
    ''' </summary>
    Private Function PromptChanges() As Boolean
        If m_bChanges Then
            Dim nAns As DialogResult = MessageBox.Show("Would you like to save your changes?", _
                    "Tournament Pairing Program", _
                    MessageBoxButtons.YesNoCancel, _
                    MessageBoxIcon.Question)
            Select Case nAns
                Case DialogResult.Yes
                    Return Save()
                Case DialogResult.No
                    ' Clearing the flag discards the pending edits, so later prompts do not ask
                    ' again.
                    m_bChanges = False
                    Return True
                Case DialogResult.Cancel
                    Return False
            End Select
        Else
            Return True
        End If
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Save either returns True or throws, so the form closes only after a completed save.
        If Save() Then
            Me.Close()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmFlightRename_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub
    Private Sub frmFlightGroupRename_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Closing is cancelled when the user picks Cancel in the save prompt.
        e.Cancel = Not PromptChanges()
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Save()
    End Sub

    ''' <summary>
    ''' Blocks editing of every column except the four New columns, the same set StartEditing opens.
    ''' </summary>
    Private Sub grdReassign_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdReassign.BeforeEdit
        Select Case e.Col
            Case GARMEREXGridColumns.NewTime, _
                    GARMEREXGridColumns.NewTime36, _
                    GARMEREXGridColumns.NewTee, _
                    GARMEREXGridColumns.NewTeeSub
            Case Else
                e.Cancel = True
        End Select
    End Sub

    Private Sub grdReassign_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdReassign.RowColChange
        StartEditing()
    End Sub

    Private Sub grdReassign_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdReassign.Resize
        SizeOneColumn(grdReassign, GARMEREXGridColumns.PairingGroup)
    End Sub

    ''' <summary>
    ''' Time columns use the C1DateEdit assigned in SetupGrid, switched to spin buttons with no
    ''' drop-down; the sub-tee column gets a ComboBox editor from its ComboList.
    ''' </summary>
    Private Sub grdReassign_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdReassign.SetupEditor
        Select Case e.Col
            Case GARMEREXGridColumns.NewTime, _
                    GARMEREXGridColumns.NewTime36
                With CType(grdReassign.Editor, C1.Win.C1Input.C1DateEdit)
                    .FormatType = C1.Win.C1Input.FormatTypeEnum.LongTime
                    .ShowUpDownButtons = True
                    .ShowDropDownButton = False
                End With

            Case GARMEREXGridColumns.NewTeeSub
                CType(grdReassign.Editor, ComboBox).MaxLength = 50
        End Select
    End Sub

    Private Sub psSelect_PairingChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles psSelect.PairingChanged
        If m_bLoading Then
            Exit Sub
        End If
        ' Reselecting the current pairing is ignored; this also stops the revert below from
        ' prompting again.
        If Not m_objPairing Is Nothing AndAlso _
                m_objPairing.PairingID = psSelect.Pairing.PairingID Then
            Exit Sub
        End If
        If Not PromptChanges() Then
            ' Reverting the selector raises PairingChanged again, but the ID check above then
            ' exits early.
            psSelect.Pairing = m_objPairing
            Exit Sub
        End If

        m_objPairing = psSelect.Pairing
        m_objNames = m_objPairing.TournamentCourse.CourseObject.HoleNames
        ' Clearing the wave makes the next WaveChanged skip its same-wave check and reload the
        ' grid for the new pairing.
        m_objWave = Nothing
    End Sub

    Private Sub psSelect_WaveChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles psSelect.WaveChanged
        If m_bLoading Then
            Exit Sub
        End If
        If Not m_objWave Is Nothing AndAlso _
                m_objWave.Wave = psSelect.WaveNumber Then
            Exit Sub
        End If
        If Not PromptChanges() Then
            ' Restores the previous wave in the selector; the re-raised event exits at the
            ' same-wave check.
            psSelect.WaveNumber = m_objWave.Wave
            Exit Sub
        End If

        ' Looks the wave up by its number within the current pairing, then rebuilds the rows for
        ' it.
        m_objWave = m_objPairing.Waves.Find(psSelect.WaveNumber, TPPPairingWaveFind.Wave)
        Call PopulateGrid()

    End Sub
End Class
