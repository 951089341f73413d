' Lets the user split a group's players or teams into flights by entering, for each flight row, an
' upper limit on the chosen statistic. The grid rows are seeded from an existing flight cache, and
' extra rows get generated unique names. Each change to a limit, the flight count or the statistic
' sorts every entry of the group statistics into buckets again and refreshes the per-flight
' counts. Pressing OK sorts each bucket and rewrites the shared cache in place, renaming,
' appending or removing items and filling members from the player or team list. A loading flag
' keeps event handlers idle until setup finishes.
#Region " Imports "
Option Strict On

Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Collections
Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows.Forms
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.Infrastructure.FlexGrid.Functions
Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Scoring
#End Region

Public Class frmFlightManagementBreakpoints
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Private Variables and Constants "

    ''' <summary>
    ''' Flight cache passed in by the caller and edited in place by BuildFlights, so the caller sees
    ''' the new flights without any copy being returned.
    ''' </summary>
    Private m_objCache As CGroupCache
    ''' <summary>
    ''' True only while SetupForm runs, so the combo change handler and StartEditing do nothing
    ''' while controls are being filled.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Flight method last accepted, compared against the combo in cboShow_SelectedIndexChanged to
    ''' detect a real change.
    ''' </summary>
    Private m_nStat As TPPFlightMethod
    Private m_objGroupStat As CGroupStatistics
    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members.
    ''' </summary>
    Private Const mc_nCols As Integer = 4
    ''' <summary>
    ''' Values double as grid column indexes; Position is index 0, which SetupGrid makes the fixed
    ''' column, so data cells start at Name.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Position
        Name
        Limit
        Count
    End Enum
#End Region

#Region " Constructor "

	''' <summary>
	''' SetupForm must run after InitializeComponent because it fills the grid, combo and text box
	''' that the designer creates.
	''' </summary>
	Public Sub New(ByVal objGroupStat As CGroupStatistics, ByVal objCache As CGroupCache)
		MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        SetupForm(objGroupStat, objCache)
	End Sub

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' Reads the combo each time rather than m_nStat, so it reflects whatever the user has
    ''' selected.
    ''' </summary>
    Public ReadOnly Property Stat() As TPPFlightMethod
        Get
            Return GetShowStatistic()
        End Get
    End Property

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Order matters: the grid must exist before SetupFlights adds rows, and the combo value must
    ''' be set before SetupFlights, because counting reads the statistic from the combo.
    ''' </summary>
    Private Sub SetupForm(ByVal objGroupStat As CGroupStatistics, ByVal objCache As CGroupCache)
        m_bLoading = True

        ' Assign passed parameter(s).
        m_objCache = objCache
        m_objGroupStat = objGroupStat

        ' Setup the FlexGrids.
        SetupGrid()

        ' Populate the properties combo box.
        PopulateFlightMethodCombo(cboShow, m_objGroupStat.TeamGroup, False)

        ' Set the current value.
        m_nStat = CGroupStatistics.FromGroupingTypeToFlight(m_objGroupStat.Statistic)
        ' Written while m_bLoading is True, so the SelectedIndexChanged handler does not treat
        ' this as a user change.
        cboShow.Value = m_nStat.ToString

        ' Set size of the grid.
        If m_objCache.Count = 0 Then
            ' With an empty cache the dialog still starts with one flight row, which then holds
            ' every entry as the catch-all last flight.
            txtSize.Text = CInt(1).ToString
        Else
            txtSize.Text = m_objCache.Count.ToString
        End If
        ' Setup info of the flights
        SetupFlights()
        m_bLoading = False
    End Sub

    ''' <summary>
    ''' OK needs at least one data row, a name in every row and a limit in every row but the last; a
    ''' blank last limit is allowed because that row catches every value above the earlier limits.
    ''' </summary>
    Private Sub EnableOK()
        Dim bEnabled As Boolean = grdInfo.Rows.Count > grdInfo.Rows.Fixed
        Dim i, j As Integer
        With grdInfo
            If bEnabled Then
                j = .Rows.Count - 1
                For i = .Rows.Fixed To j
                    If .Item(i, GARMEREXGridColumns.Name) Is Nothing OrElse .Item(i, GARMEREXGridColumns.Name).ToString.Length = 0 Then
                        bEnabled = False
                        Exit For
                    End If
                    If .Item(i, GARMEREXGridColumns.Limit) Is Nothing OrElse .Item(i, GARMEREXGridColumns.Limit).ToString.Length = 0 Then
                        ' A blank limit is only rejected for rows before the last, where i is less
                        ' than j.
                        If i < j Then
                            bEnabled = False
                            Exit For
                        End If
                    End If
                Next
            End If
        End With
        cmdOK.Enabled = bEnabled
    End Sub

    ''' <summary>
    ''' Run after the statistic changes: limits that no longer parse for the new method are cleared
    ''' rather than rejected, and the counts are then recomputed.
    ''' </summary>
    Private Sub ValidateLimitEntries()
        Dim i As Integer
        Dim nStat As TPPFlightMethod = GetShowStatistic()
        Dim objValue As Object
        With grdInfo
            For i = .Rows.Fixed To .Rows.Count - 1
                objValue = .Item(i, GARMEREXGridColumns.Limit)
                If Not objValue Is Nothing Then
                    If Not ValidateLimitEntryRow(nStat, objValue.ToString) Then
                        .Item(i, GARMEREXGridColumns.Limit) = Nothing
                    End If
                End If
            Next
            SetFlightCounts()
        End With
    End Sub

    ''' <summary>
    ''' Numeric methods accept only integer text under NumberStyles.Integer (sign and surrounding
    ''' white space allowed, no decimal point), so "72" passes and "72.5" fails. Index methods defer
    ''' to HandicapIndexValid, choice and custom accept any text, and a method in none of these
    ''' cases leaves the result False.
    ''' </summary>
    Private Function ValidateLimitEntryRow(ByVal nStat As TPPFlightMethod, ByVal szValue As String) As Boolean
        Dim bValid As Boolean
        Dim ndA As Double
        Select Case nStat
            Case TPPFlightMethod.Gross, TPPFlightMethod.Index_Gross, TPPFlightMethod.Index_Net, _
                    TPPFlightMethod.Net, TPPFlightMethod.Points, TPPFlightMethod.PointsWithTeam, _
                    TPPFlightMethod.Index_Points, TPPFlightMethod.Index_PointsWithTeam
                bValid = Double.TryParse(szValue, NumberStyles.Integer, NumberFormatInfo.CurrentInfo, ndA)
            Case TPPFlightMethod.HandicapIndex, TPPFlightMethod.Handicap_Index_AfterRound, TPPFlightMethod.Index_Index, TPPFlightMethod.Index_IndexAfter
                bValid = HandicapIndexValid(szValue)
            Case TPPFlightMethod.PersonsChoice, TPPFlightMethod.Custom
                bValid = True
        End Select
        ValidateLimitEntryRow = bValid
    End Function

    ''' <summary>
    ''' Resizes the grid to the count in txtSize and names only the rows that are new; existing rows
    ''' keep their names and limits, and shrinking drops the bottom rows. txtSize must hold an
    ''' integer, since Integer.Parse throws otherwise.
    ''' </summary>
    Private Sub SetupFlights()
        Dim nStart, nEnd As Integer
        ' Number of data rows already present, used as the point after which rows are new.
        nStart = grdInfo.Rows.Count - grdInfo.Rows.Fixed
        nEnd = Integer.Parse(txtSize.Text)
        grdInfo.Rows.Count = grdInfo.Rows.Fixed + nEnd

        ' Setup the beakpoint grid info
        If nStart < nEnd Then
            Dim i, nIndex, nNameIndex, nFind As Integer
            Dim szName As String
            For i = nStart + 1 To nEnd
                ' Rows within the cache's size reuse the stored flight names, in cache order; rows
                ' beyond it get a generated name.
                If i <= m_objCache.Count Then
                    szName = m_objCache.Item(i - 1).Name
                Else
                    szName = modFlightFunctions.GenerateUniqueFlightName(i, m_objCache)
                End If

                ' With one fixed row this equals i, so flight i sits in grid row i.
                nIndex = (i - grdInfo.Rows.Fixed + 1)
                nNameIndex = i
                nFind = grdInfo.FindRow(szName, grdInfo.Rows.Fixed, GARMEREXGridColumns.Name, False, True, False)
                ' If the name already appears in another row, keep asking for the name at the next
                ' index until it is unused or found only in this row; growing from 2 to 4 rows
                ' tries indexes 3 and 4 first and moves upward past any clash.
                Do While nFind <> -1 AndAlso nFind <> nIndex
                    nNameIndex += 1
                    szName = modFlightFunctions.GenerateUniqueFlightName(nNameIndex, m_objCache)
                    nFind = grdInfo.FindRow(szName, grdInfo.Rows.Fixed, GARMEREXGridColumns.Name, False, True, False)
                Loop
                grdInfo.Item(nIndex, GARMEREXGridColumns.Name) = szName
            Next
        End If
        SetFlightCounts()
        EnableOK()
    End Sub

    ''' <summary>
    ''' Shows the bucket size next to each limit. A row with a blank limit that is not last shows
    ''' "N/A", because GetArrayOfBreaks never places anything there; the last blank row shows the
    ''' catch-all size.
    ''' </summary>
    Private Sub SetFlightCounts()
        With grdInfo
            If .Rows.Count > .Rows.Fixed Then
                Dim aryFlights() As ArrayList = GetArrayOfBreaks()
                Dim i, nIndex, nMax As Integer
                nMax = aryFlights.GetUpperBound(0)
                For i = 0 To nMax
                    nIndex = i + .Rows.Fixed
                    If .Item(nIndex, GARMEREXGridColumns.Limit) Is Nothing OrElse .Item(nIndex, GARMEREXGridColumns.Limit).ToString.Length = 0 Then
                        If i = nMax Then
                            ' This is the last Flight.  Set the value.
                            .Item(nIndex, GARMEREXGridColumns.Count) = aryFlights(i).Count
                        Else
                            .Item(nIndex, GARMEREXGridColumns.Count) = "N/A"
                        End If
                    Else
                        .Item(nIndex, GARMEREXGridColumns.Count) = aryFlights(i).Count
                    End If
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds one list per data row and places each statistics entry in the first row whose limit
    ''' it fits under; returns Nothing when the grid has no data rows. With limits 10, 20 and a
    ''' blank last row, a value of 5 goes to flight 0, 15 to flight 1 and 25 to flight 2.
    ''' </summary>
    Private Function GetArrayOfBreaks() As ArrayList()
        Dim bIsLast() As Boolean
        With grdInfo
            If .Rows.Count > .Rows.Fixed Then
                Dim i, nStart, nCount, nEnd As Integer
                Dim aryFlights() As ArrayList
                Dim objHashStatistics As Hashtable = m_objGroupStat.StatisticsHashTable
                Dim objNextValue As Object
                Dim aryNextValue() As Object
                nStart = .Rows.Fixed
                nEnd = .Rows.Count - 1
                nCount = nEnd - nStart + 1
                ' All three arrays are indexed from zero by data row, so index k matches grid row
                ' k plus Rows.Fixed.
                ReDim bIsLast(nCount - 1)
                ReDim aryNextValue(nCount - 1)
                ReDim aryFlights(nCount - 1)
                For i = nStart To nEnd
                    aryFlights(i - nStart) = New ArrayList
                    objNextValue = .Item(i, GARMEREXGridColumns.Limit)
                    ' A blank limit is recorded as a pass-through; only the last row acts as a
                    ' catch-all.
                    If objNextValue Is Nothing OrElse objNextValue.ToString.Length = 0 Then
                        bIsLast(i - nStart) = True
                    Else
                        bIsLast(i - nStart) = False
                        aryNextValue(i - nStart) = objNextValue
                    End If
                Next

                ' Find place for each item.
                Dim objStat As CGroupStatistics.StatisticsDisplayItem
                Dim nTotal As Integer = objHashStatistics.Count

                For Each objStat In objHashStatistics.Values
                    ' The comparison follows the current combo choice, so counts update as soon as
                    ' the statistic changes.
                    Select Case GetShowStatistic()
                        Case TPPFlightMethod.Gross, TPPFlightMethod.Index_Gross, TPPFlightMethod.Index_Net, _
                                TPPFlightMethod.Net, TPPFlightMethod.Points, TPPFlightMethod.PointsWithTeam
                            For i = 0 To nCount - 1
                                ' Blank middle rows are skipped, and the loop reaches the
                                ' catch-all only when no earlier limit matched. If the last row
                                ' has a limit and a value exceeds every limit, the entry is left
                                ' out of every flight.
                                If bIsLast(i) Then
                                    If i = nCount - 1 Then
                                        aryFlights(nCount - 1).Add(objStat)
                                    End If
                                Else
                                    ' Limits are inclusive here: a value equal to the limit joins
                                    ' that flight.
                                    If objStat.IntegerValue <= Double.Parse(aryNextValue(i).ToString, NumberStyles.Integer, NumberFormatInfo.CurrentInfo) Then
                                        aryFlights(i).Add(objStat)
                                        Exit For
                                    End If
                                End If
                            Next
                        Case TPPFlightMethod.Index_Points, TPPFlightMethod.Index_PointsWithTeam
                            For i = 0 To nCount - 1
                                If bIsLast(i) Then
                                    If i = nCount - 1 Then
                                        aryFlights(nCount - 1).Add(objStat)
                                    End If
                                Else
                                    If objStat.DecimalValue <= Double.Parse(aryNextValue(i).ToString, NumberStyles.Integer, NumberFormatInfo.CurrentInfo) Then
                                        aryFlights(i).Add(objStat)
                                        Exit For
                                    End If
                                End If
                            Next
                        Case TPPFlightMethod.HandicapIndex, TPPFlightMethod.Handicap_Index_AfterRound, TPPFlightMethod.Index_Index, TPPFlightMethod.Index_IndexAfter
                            For i = 0 To nCount - 1
                                If bIsLast(i) Then
                                    If i = nCount - 1 Then
                                        aryFlights(nCount - 1).Add(objStat)
                                    End If
                                Else
                                    ' Limit text is converted with HandicapIndexFromString, so it
                                    ' is compared in the same form HandicapIndexValid accepted at
                                    ' entry.
                                    If objStat.DecimalValue <= modGenericFunctions.HandicapIndexFromString(aryNextValue(i).ToString) Then
                                        aryFlights(i).Add(objStat)
                                        Exit For
                                    End If
                                End If
                            Next
                        Case TPPFlightMethod.PersonsChoice, TPPFlightMethod.Custom
                            For i = 0 To nCount - 1
                                If bIsLast(i) Then
                                    If i = nCount - 1 Then
                                        aryFlights(nCount - 1).Add(objStat)
                                    End If
                                Else
                                    ' Text methods use a case-insensitive comparison and a strict
                                    ' less-than, so a value equal to the limit falls through to a
                                    ' later flight.
                                    If String.Compare(objStat.StringValue, aryNextValue(i).ToString, True) < 0 Then
                                        aryFlights(i).Add(objStat)
                                        Exit For
                                    End If
                                End If
                            Next
                    End Select
                Next
                Return aryFlights
            End If
        End With
    End Function

    ''' <summary>
    ''' One header row with no data rows to start; SetupFlights adds the data rows afterwards.
    ''' Redraw is held off until every column is configured.
    ''' </summary>
    Private Sub SetupGrid()
        With grdInfo
            .Redraw = False
            .ExtendLastCol = True
            .SelectionMode = SelectionModeEnum.Cell
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.None
            .AllowResizing = AllowResizingEnum.Both
            .AllowSorting = AllowSortingEnum.None
            .ShowButtons = ShowButtonsEnum.Never
            .HighLight = HighLightEnum.WithFocus
            .Rows.Fixed = 1
            .Rows.Count = 1
            .Cols.Count = mc_nCols
            ' Makes Position the row-header column, so only Name, Limit and Count are data
            ' columns.
            .Cols.Fixed = 1

            With .Cols(GARMEREXGridColumns.Position)
                .DataType = GetType(System.Int32)
                .Width = 40
            End With

            With .Cols(GARMEREXGridColumns.Limit)
                .DataType = GetType(String)
                .Caption = "Limit"
                .Width = 80
                .TextAlign = TextAlignEnum.RightCenter
            End With

            With .Cols(GARMEREXGridColumns.Count)
                .DataType = GetType(String)
                .Caption = "Count"
                .Width = 80
                .TextAlign = TextAlignEnum.RightCenter
            End With

            With .Cols(GARMEREXGridColumns.Name)
                .DataType = GetType(String)
                .Caption = "Name"
            End With
            ' Name has no fixed width; SizeOneColumn sizes it here and again on each grid resize.
            SizeOneColumn(grdInfo, GARMEREXGridColumns.Name)
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Moving onto a limit cell opens its editor at once, so limits can be typed while moving down
    ''' the column without an extra keystroke.
    ''' </summary>
    Private Sub StartEditing()
        If Not m_bLoading Then
            With grdInfo
                If .Col = GARMEREXGridColumns.Limit Then
                    If .Row >= .Rows.Fixed And .Row < .Rows.Count Then
                        .StartEditing(.Row, GARMEREXGridColumns.Limit)
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Combo values are enum member names, as set in SetupForm, so Enum.Parse turns the text
    ''' straight back into the flight method.
    ''' </summary>
    Private Function GetShowStatistic() As TPPFlightMethod
        Return CType([Enum].Parse(GetType(TPPFlightMethod), cboShow.Value), TPPFlightMethod)
    End Function

    ''' <summary>
    ''' Returns True only when the cache was rewritten. It needs GetArrayOfBreaks to return lists,
    ''' which holds whenever OK is enabled, since EnableOK requires at least one data row.
    ''' </summary>
    Private Function BuildFlights() As Boolean
        Dim bResult As Boolean
        Dim nCount, nIndex, nPlayerID, i, nMembers, nRemoved, nCacheIndex As Integer
        Dim aryFlights() As ArrayList = GetArrayOfBreaks()
        Dim nStat As TPPFlightMethod = GetShowStatistic()
        Dim objItem As CGroupCacheItem
        Dim objSort As CGroupStatistics.CStatisticsDisplayItemSort
        Dim objStatItem As CGroupStatistics.StatisticsDisplayItem
        Dim szName As String

        Try
            pnlButtons.Enabled = False
            ' Each flight is sorted by the same value that placed its members, matching the
            ' comparison branches in GetArrayOfBreaks.
            Select Case nStat
                Case TPPFlightMethod.Gross, TPPFlightMethod.Index_Gross, TPPFlightMethod.Index_Net, _
                        TPPFlightMethod.Net, TPPFlightMethod.Points, TPPFlightMethod.PointsWithTeam
                    objSort = New CGroupStatistics.CStatisticsDisplayItemSort(CGroupStatistics.CStatisticsDisplayItemSort.SortMethod.IntegerValue)
                Case TPPFlightMethod.HandicapIndex, TPPFlightMethod.Handicap_Index_AfterRound, TPPFlightMethod.Index_Index, TPPFlightMethod.Index_IndexAfter, TPPFlightMethod.Index_Points, TPPFlightMethod.Index_PointsWithTeam
                    objSort = New CGroupStatistics.CStatisticsDisplayItemSort(CGroupStatistics.CStatisticsDisplayItemSort.SortMethod.DecimalValue)
                Case TPPFlightMethod.PersonsChoice, TPPFlightMethod.Custom
                    objSort = New CGroupStatistics.CStatisticsDisplayItemSort(CGroupStatistics.CStatisticsDisplayItemSort.SortMethod.StringValue)
            End Select

            nCount = aryFlights.GetUpperBound(0)
            For nIndex = 0 To nCount
                If aryFlights(nIndex).Count = 0 Then
                    i += 1
                End If
            Next
            ' i counts empty flights; any empty flight needs the user's consent, and answering No
            ' leaves the cache untouched.
            bResult = i = 0
            If Not bResult Then
                bResult = (MessageBox.Show("There are " & i & " flight(s) without members.  " _
                        & "These flights will be removed.  Would you like to continue?", "Tournament Pairing Program", _
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
            End If
            If bResult Then
                For nIndex = 0 To nCount
                    i = nIndex + grdInfo.Rows.Fixed
                    szName = grdInfo.Item(i, GARMEREXGridColumns.Name).ToString
                    ' Each removal shifts later cache items down by one, so subtracting the
                    ' removals keeps flight nIndex paired with the next unused cache item. With
                    ' three flights, five cached items and flight 1 empty, flights 0, 1 and 2 use
                    ' cache indexes 0, 1 and 1.
                    nCacheIndex = nIndex - nRemoved
                    ' More flights than cached items: a new item is appended at the end.
                    If nCacheIndex = m_objCache.Count Then
                        objItem = New CGroupCacheItem(szName)
                        m_objCache.Add(objItem)
                    Else
                        objItem = m_objCache(nCacheIndex)
                        objItem.Name = szName
                    End If
                    With objItem
                        .Members.Clear()
                        aryFlights(nIndex).Sort(objSort)

                        ' Add Team members to the cache item.
                        nMembers = aryFlights(nIndex).Count

                        ' An empty flight removes the cache item it was paired with, which may be
                        ' an existing item just renamed above.
                        If nMembers = 0 Then
                            ' Flight doesn't have a team in it so delete it.
                            m_objCache.RemoveAt(nCacheIndex)
                            nRemoved += 1
                        Else
                            For i = 0 To nMembers - 1
                                objStatItem = CType(aryFlights(nIndex).Item(i), CGroupStatistics.StatisticsDisplayItem)
                                nPlayerID = objStatItem.ID
                                ' Entries hold a player ID when the group has no team group and a
                                ' team ID otherwise, so members are looked up in the matching
                                ' list.
                                If m_objGroupStat.TeamGroup Is Nothing Then
                                    .Members.Add(m_objGroupStat.Players.Find(nPlayerID, TPPTournamentPlayerFind.PlayerID))
                                Else
                                    .Members.Add(m_objGroupStat.Teams.Find(nPlayerID))
                                End If
                            Next
                        End If
                    End With
                Next
                ' Drops cached items beyond those used, so the cache ends with one item per
                ' non-empty flight; in the example above two items are removed, leaving two.
                Do While nCount + 1 - nRemoved < m_objCache.Count
                    m_objCache.RemoveAt(nCount + 1 - nRemoved)
                Loop
            End If
            Return bResult
        Catch ex As Exception
            Throw ex
        Finally
            ' Buttons are disabled for the whole rebuild and turned back on whether it succeeds,
            ' is declined or throws.
            pnlButtons.Enabled = True
        End Try
    End Function

#End Region

#Region " Grid Events "

    ''' <summary>
    ''' Keeps the Name column filling the width the fixed columns leave.
    ''' </summary>
    Private Sub grdInfo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdInfo.Resize
        SizeOneColumn(grdInfo, GARMEREXGridColumns.Name)
    End Sub

    Private Sub grdInfo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdInfo.Enter
    End Sub

    Private Sub grdInfo_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdInfo.RowColChange
        StartEditing()
    End Sub

    ''' <summary>
    ''' Count is computed by SetFlightCounts and is never edited by hand.
    ''' </summary>
    Private Sub grdInfo_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdInfo.BeforeEdit
        Select Case CType(e.Col, GARMEREXGridColumns)
            Case GARMEREXGridColumns.Count
                e.Cancel = True
        End Select
    End Sub

    ''' <summary>
    ''' Reads the editor's text because the cell still holds the old value at this point. An empty
    ''' limit is accepted, marking a catch-all row, while an empty name is refused.
    ''' </summary>
    Private Sub grdInfo_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdInfo.ValidateEdit
        Dim bCancel As Boolean
        Dim szEditValue As String = grdInfo.Editor.Text
        bCancel = szEditValue Is Nothing OrElse szEditValue.Length = 0
        Select Case e.Col
            Case GARMEREXGridColumns.Limit
                If bCancel Then
                    bCancel = False
                Else
                    bCancel = Not ValidateLimitEntryRow(GetShowStatistic(), szEditValue)
                End If
                e.Cancel = bCancel
            Case GARMEREXGridColumns.Name
                e.Cancel = bCancel
        End Select
    End Sub

    ''' <summary>
    ''' A changed limit can move entries between flights and change which rows lack limits, so
    ''' counts and the OK state are both refreshed.
    ''' </summary>
    Private Sub grdInfo_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) _
            Handles grdInfo.AfterEdit
        Select Case CType(e.Col, GARMEREXGridColumns)
            Case GARMEREXGridColumns.Limit
                SetFlightCounts()
                EnableOK()
        End Select
    End Sub

#End Region

#Region " CompletionMethod and PersonsChoice Control Events "

    ''' <summary>
    ''' Applies the count typed in txtSize; an empty box is ignored and the grid keeps its current
    ''' rows.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        If Not txtSize.Text Is Nothing AndAlso txtSize.Text.Length > 0 Then
            SetupFlights()
        End If
    End Sub

    ''' <summary>
    ''' Enter in the size box does the same as the Apply button.
    ''' </summary>
    Private Sub txtSize_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSize.KeyUp
        If e.KeyCode = Keys.Enter Then
            If Not txtSize.Text Is Nothing AndAlso txtSize.Text.Length > 0 Then
                SetupFlights()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the new method back to the group statistics before revalidating limits and
    ''' recounting, since counting reads the group's statistics table.
    ''' </summary>
    Private Sub cboShow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboShow.SelectedIndexChanged
        If Not m_bLoading Then
            Dim nNewStat As TPPFlightMethod = GetShowStatistic()
            If nNewStat <> m_nStat Then
                m_objGroupStat.Statistic = CGroupStatistics.ToGroupingType(nNewStat)
                If nNewStat = m_objGroupStat.Statistic Then
                    m_nStat = nNewStat
                End If
                ValidateLimitEntries()
                SetFlightCounts()
            End If
        End If
    End Sub

#End Region

#Region " Buttons "

    ''' <summary>
    ''' The dialog stays open if BuildFlights returns False, for example when the user declines to
    ''' remove empty flights.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If BuildFlights() Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

#End Region

End Class
