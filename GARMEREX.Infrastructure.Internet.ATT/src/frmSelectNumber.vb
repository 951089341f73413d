''' <summary>
''' Lets the user pick a dial-up number from the phone list held by a CATTConnect object. Setup
''' builds the grid, fills the region combo with one entry per run of equal State values, and then
''' loads the grid with the numbers for the chosen region. The flag m_bLoaded is set only after
''' setup, so the combo and checkbox handlers do nothing while the form is being built. The
''' toll-free checkbox adds or removes the nationwide region at run time. OK asks for confirmation
''' when that region is chosen, and callers read the result through ATTNumber, ATTRegion and
''' UseTollFree.
''' </summary>
Public Class frmSelectNumber
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Public Sub New(ByVal objATT As CATTConnect, ByVal szNumber As String, ByVal bTollFree As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objATT, szNumber, bTollFree)

    End Sub

    Private m_objATT As CATTConnect
    Private m_pbPhone() As GHINATTPhoneNumber
    Private m_szNumber As String
    Private m_bLoaded As Boolean
    Private m_bSilent As Boolean
    Private m_szNationwideKey As String
    Private m_szRegionSelect As String
    Private Const mc_szNationwideDisplay As String = "<Nationwide Toll Free>"

    Private Const mc_nCols As Integer = 5

    Private Enum GARMEREXGridColumns
        State = 0
        City = 1
        Number = 2
        Dist = 3
        Zone = 4
    End Enum

    ''' <summary>
    ''' Returns True when the text contains "Nation" in any case. Empty text, and text without that
    ''' word, fall through to the Function's default of False.
    ''' </summary>
    Private Function IsTollFree(ByVal szText As String) As Boolean

        If GARMEREX.Infrastructure.Utilities.General.StringEmpty(szText) = False Then
            If (Globalization.CultureInfo.CurrentCulture.CompareInfo.IndexOf(szText, "Nation", Globalization.CompareOptions.IgnoreCase) >= 0) Then
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' The order matters. chk800 must be set before PopulateRegions because that method reads it to
    ''' decide whether to add the nationwide entry. Setting chk800 fires CheckedChanged, and
    ''' PopulateRegions can fire SelectedIndexChanged; both handlers return at once because
    ''' m_bLoaded is still False. The grid is then filled once, explicitly.
    ''' </summary>
    Private Shadows Sub SetupForm(ByVal objATT As CATTConnect, ByVal szNumber As String, ByVal bTollFree As Boolean)

        m_objATT = objATT
        m_szNumber = szNumber
        m_pbPhone = m_objATT.PhoneList
        ' An empty array keeps the Length and For Each uses in SetGridToRegion and PopulateRegions
        ' working when no list is available.
        If m_pbPhone Is Nothing Then m_pbPhone = New GHINATTPhoneNumber() {}

        SetupGrid()

        chk800.Checked = bTollFree

        PopulateRegions()
        SetGridToRegion()

        m_bLoaded = True

    End Sub

    Private Sub SetupGrid()

        With grdNumber
            .Redraw = False
            ' One fixed header row and no data rows yet; the columns are addressed through the
            ' GARMEREXGridColumns enum.
            .Rows.Fixed = 1
            .Rows.Count = 1
            .Cols.Fixed = 0
            .Cols.Count = mc_nCols
            'set size of last column to const
            .ExtendLastCol = True
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowEditing = False
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Custom
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
            .ShowSort = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row 'leave "whole row selected"

            With .Cols(GARMEREXGridColumns.City)
                .Width = 105
                .DataType = GetType(System.String)
                .Caption = "City"
                .StyleDisplay.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Number)
                .Width = 100
                .DataType = GetType(System.String)
                .Caption = "Number"
            End With

            'add unused data to end to use for other actions
            With .Cols(GARMEREXGridColumns.Dist)
                .DataType = GetType(System.String)
                .Visible = False
            End With
            With .Cols(GARMEREXGridColumns.Zone)
                .DataType = GetType(System.String)
                .Visible = False
            End With
            With .Cols(GARMEREXGridColumns.State)
                .DataType = GetType(System.String)
                .Visible = False
            End With

            With .Styles.Focus
                .BackColor = System.Drawing.SystemColors.Highlight
                .ForeColor = System.Drawing.SystemColors.HighlightText
            End With

            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdNumber, GARMEREXGridColumns.City)

            .Redraw = True
        End With

    End Sub

    Private Sub PopulateRegions()

        ' szLast starts as Nothing, which never compares equal to a non-empty State, so the first
        ' entry always opens a new region.
        Dim szLast As String
        Dim bInternet As Boolean
        Dim objATT As GHINATTPhoneNumber

        With cboRegion
            .BeginUpdate()
            .Items.Clear()
            If (m_pbPhone Is Nothing) = False Then

                For Each objATT In m_pbPhone

                    bInternet = False

                    ' m_szRegionSelect is set only once, to the State of the first entry whose
                    ' PhoneNumber matches m_szNumber, ignoring case.
                    If m_szRegionSelect Is Nothing = True Then
                        'look for number to select. Set state
                        If String.Compare(m_szNumber, objATT.PhoneNumber, True) = 0 Then
                            m_szRegionSelect = objATT.State
                        End If

                    End If

                    ' Only adjacent duplicates are merged, so each state gets one combo item only
                    ' if the list is grouped by State.
                    If String.Compare(szLast, objATT.State, True) <> 0 Then
                        If IsTollFree(objATT.State) = True Then
                            ' The key is kept even when the entry is not added, so
                            ' chk800_CheckedChanged can insert it later.
                            m_szNationwideKey = objATT.State
                            If chk800.Checked = True Then
                                .AddItem(mc_szNationwideDisplay, objATT.State)
                            Else
                                'nwide not wanted. dont add it, because we cant once it is added
                            End If
                        Else
                            .AddItem(objATT.State, objATT.State)
                        End If
                        szLast = objATT.State
                    End If
                Next
            End If

            'select the state with the current ATT#, or the first state
            .Value = m_szRegionSelect

            'in case state has no items, select the first state (ensure an action for region click)
            If .SelectedIndex < 0 AndAlso .Items.Count > 0 Then
                .SelectedIndex = 0
            End If

            .EndUpdate()
        End With

    End Sub

    Private Sub SetGridToRegion()
        Dim nRow As Integer
        Dim bRedraw As Boolean
        Dim nFind As Integer
        Dim objATT As GHINATTPhoneNumber
        Dim rcRow As C1.Win.C1FlexGrid.RowCollection

        With grdNumber
            bRedraw = .Redraw
            .Redraw = False

            ' Allocates one row per phone entry up front, then drops one row for each entry
            ' outside the region. Matches are written from the top, so only unused rows at the end
            ' are removed. For example, 10 entries with 3 matches go from 11 rows to 4, with rows
            ' 1 to 3 filled.
            .Rows.Count = .Rows.Fixed + m_pbPhone.Length
            nRow = .Rows.Fixed
            For Each objATT In m_pbPhone
                If String.Compare(cboRegion.Value, objATT.State, True) = 0 Then
                    .Item(nRow, GARMEREXGridColumns.State) = objATT.State
                    .Item(nRow, GARMEREXGridColumns.City) = objATT.City
                    .Item(nRow, GARMEREXGridColumns.Dist) = objATT.Distance
                    .Item(nRow, GARMEREXGridColumns.Number) = objATT.PhoneNumber
                    .Item(nRow, GARMEREXGridColumns.Zone) = objATT.Zone
                    nRow += 1
                Else
                    'do not add
                    rcRow = .Rows
                    rcRow.Count -= 1
                End If
            Next

            ' Three sorts run in a row. Zone is applied last, so it decides the order shown.
            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.City)
            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Dist)
            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Zone)

            ' Looks for the current number in the Number column, ignoring case and needing a full
            ' match, without wrapping. Any result below the fixed rows means it was not found.
            nFind = .FindRow(m_szNumber, .Rows.Fixed, GARMEREXGridColumns.Number, False, True, False)
            If nFind >= .Rows.Fixed Then
                .Row = nFind
                .Select(.Row, GARMEREXGridColumns.Number, True)
                .TopRow = .Row
            Else
                ' When the number is not in this region, the cursor goes to the first data row, if
                ' one exists.
                If .Rows.Count > .Rows.Fixed Then
                    .Row = .Rows.Fixed
                End If
            End If

            .AutoSizeRows()

            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' True when the selected region is the nationwide toll-free one.
    ''' </summary>
    Public Function UseTollFree() As Boolean
        Return IsTollFree(cboRegion.Value)
    End Function

    ''' <summary>
    ''' Reads the Number cell of the current row. cmdOK only closes with OK when that row is a data
    ''' row.
    ''' </summary>
    Public Function ATTNumber() As String
        Return grdNumber.Item(grdNumber.Row, GARMEREXGridColumns.Number).ToString
    End Function

    Public Function ATTRegion() As String
        Return cboRegion.Value
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.DialogResult = DialogResult.Cancel

    End Sub

    Private Sub cboRegion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRegion.SelectedIndexChanged

        ' Ignored during setup, because SetupForm calls SetGridToRegion itself once the combo is
        ' filled.
        If m_bLoaded = True Then
            SetGridToRegion()
        End If

    End Sub

    Private Sub chk800_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chk800.CheckedChanged

        If m_bLoaded = False Then Exit Sub

        ' Checking inserts the nationwide entry at the top and selects it. That raises
        ' SelectedIndexChanged, which refills the grid.
        If chk800.Checked = True Then
            'add 800 # if not added
            If cboRegion.FindItem(m_szNationwideKey) Is Nothing = True Then
                cboRegion.AddItem(mc_szNationwideDisplay, m_szNationwideKey, 0)
                cboRegion.SelectedIndex = 0
            End If
        Else
            'dont want 800; remove it if present
            If cboRegion.FindItem(m_szNationwideKey) Is Nothing = False Then
                ' After removal, selection falls back to the region of the original number, or
                ' else to the first item.
                cboRegion.RemoveItem(m_szNationwideKey)
                If cboRegion.Items.Count > 0 Then
                    'select the state with the  ATT#
                    'or the first state
                    cboRegion.Value = m_szRegionSelect

                    ' A negative index means that region was not found, so index 0 is chosen
                    ' instead, which refills the grid through SelectedIndexChanged.
                    If cboRegion.SelectedIndex < 0 Then
                        cboRegion.SelectedIndex = 0
                    Else
                        With grdNumber
                            ' The region was restored, so the row holding the original number is
                            ' highlighted again and scrolled to the top.
                            For nRow As Integer = .Rows.Fixed To .Rows.Count - 1
                                If String.Compare(.Item(nRow, GARMEREXGridColumns.Number).ToString, m_szNumber, True) = 0 Then
                                    .Row = nRow
                                    .Select(nRow, GARMEREXGridColumns.Number, True)
                                    .TopRow = nRow
                                    Exit For
                                End If
                            Next
                        End With
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim bUse As Boolean = True

        ' Continues only when the grid has data rows and the cursor is on one of them.
        If grdNumber.Rows.Count > grdNumber.Rows.Fixed AndAlso grdNumber.Row >= grdNumber.Rows.Fixed Then
            If IsTollFree(cboRegion.Value) = True Then
                Dim sb As New System.Text.StringBuilder
                With sb
                    .Append("A toll free number is provided for clubs that do not have a local number.  We strongly recommend the use of local access numbers for each location, as the performance and satisfactory level are much greater than that of a toll free number.  If no local number is available and you must use a toll free number, please check back periodically for phone list updates.")
                    .Append(ControlChars.NewLine)
                    .Append(ControlChars.NewLine)
                    .Append("Would you like to use the toll free number selected?")
                    ' Answering No leaves bUse False, so DialogResult stays unset and the dialog
                    ' remains open.
                    bUse = (MessageBox.Show(.ToString, "AT&T Dialer", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
                End With
            End If

            If bUse = True Then
                Me.DialogResult = DialogResult.OK
            Else
                'dont close
            End If
        Else
            MessageBox.Show("Please select a number and try again", "AT&T Dialer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub


End Class
