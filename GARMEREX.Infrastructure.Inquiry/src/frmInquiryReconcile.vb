' Dialog that lists a cached set of inquiry items in a grid so the user can pick one. SetupGrid
' defines the columns, SetupForm fills one row per item, and Selected maps the chosen row back to
' its item. Because sorting reorders rows, each row keeps its item's index in a hidden column,
' which is how Selected finds the item. Clicking the Handicap Index header is routed to a custom
' sort that uses a hidden decimal copy of the index.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.FlexGrid

Public Class frmInquiryReconcile
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must run first because it creates grdHI, which SetupForm fills.
    ''' </summary>
    Public Sub New(ByVal objCache As System.Collections.ArrayList)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objCache)

    End Sub

#End Region

    ''' <summary>
    ''' Source list for the grid; the hidden ArrayPosition column holds indexes into it.
    ''' </summary>
    Private m_objArray As System.Collections.ArrayList 'cache
    Private m_nSortCol As GARMEREXGridColumns
    ''' <summary>
    ''' Sort direction for the last clicked column; paired with m_nSortCol in grdHI_BeforeSort.
    ''' </summary>
    Private m_bSortAscending As Boolean

    ''' <summary>
    ''' Each value is a grid column index; Selected reads ArrayPosition by its literal index 8, so
    ''' renumbering needs a change there too.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        GARMEREXNumber = 0
        FirstName = 1
        LastName = 2
        HandicapIndex = 3
        HandicapIndexSort = 4
        RevisionDate = 5
        ClubName = 6
        ClubNumber = 7
        ArrayPosition = 8
    End Enum

    ''' <summary>
    ''' One column per enum value, 0 through 8.
    ''' </summary>
    Private Const mc_nCols As Integer = 9


    Private Sub SetupForm(ByVal objArray As System.Collections.ArrayList)

        Dim objItem As CGHINInquiryItem
        Dim ndx As Integer

        m_objArray = objArray

        SetupGrid()

        With grdHI
            ' Painting is suspended while rows are filled and sorted, then resumed at the end.
            .Redraw = False

            'now create the necessary rows of data
            .Rows.Count = .Rows.Fixed + objArray.Count

            ndx = .Rows.Fixed
            For Each objItem In objArray

                .Item(ndx, GARMEREXGridColumns.GARMEREXNumber) = objItem.GARMEREXNumber
                .Item(ndx, GARMEREXGridColumns.FirstName) = objItem.FirstName
                .Item(ndx, GARMEREXGridColumns.LastName) = objItem.LastName
                ' Zero-based item index: with one fixed row, the first data row (ndx 1) stores 0.
                .Item(ndx, GARMEREXGridColumns.ArrayPosition) = ndx - .Rows.Fixed
                .Item(ndx, GARMEREXGridColumns.ClubName) = objItem.Club
                ' Each part is zero-padded, so association 3, club 45, service 7 shows as
                ' 03-045-07.
                .Item(ndx, GARMEREXGridColumns.ClubNumber) = String.Format("{0}-{1}-{2}", _
                 objItem.Association.ToString("00"), objItem.ClubNumber.ToString("000"), objItem.Service.ToString("00"))
                .Item(ndx, GARMEREXGridColumns.HandicapIndex) = _
                  GARMEREX.Infrastructure.Utilities.General.HandicapIndexFormat(objItem.HandicapIndex, _
                    objItem.HandicapIndexSuffix)
                ' Hidden numeric copy of the index, used when sorting the formatted column.
                .Item(ndx, GARMEREXGridColumns.HandicapIndexSort) = objItem.HandicapIndex
                ' Nothing for a Date is its minimum value, so only set dates are written; rows
                ' without one keep the cell empty.
                If objItem.RevisionDate > Nothing Then
                    .Item(ndx, GARMEREXGridColumns.RevisionDate) = objItem.RevisionDate.ToShortDateString
                End If
                ndx = ndx + 1
            Next

            .AutoSizeRows()
            ' Newest revision dates are listed first.
            .Sort(C1.Win.C1FlexGrid.SortFlags.Descending, GARMEREXGridColumns.RevisionDate)

            ' Selects the first data row, so Selected and Start have a row before the user clicks.
            .Row = .Rows.Fixed
            .Redraw = True

        End With

    End Sub


    Private Sub SetupGrid()

        With grdHI

            ' Cutting back to one fixed row removes any rows from an earlier fill.
            .Rows.Count = 1
            .Rows.Fixed = 1
            .Cols.Fixed = 0
            .Cols.Count = mc_nCols

            .ExtendLastCol = True

            'set up the default properties for the grid
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            ' Free sorting allows header clicks, which raise BeforeSort below.
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.Free

            With .Styles.Focus
                .BackColor = System.Drawing.SystemColors.Highlight
                .ForeColor = System.Drawing.SystemColors.HighlightText

            End With

            ' Holds each row's position in m_objArray; hidden but needed by Selected.
            With .Cols(GARMEREXGridColumns.ArrayPosition)
                .Visible = False
                .DataType = GetType(System.Int32)
            End With

            With .Cols(GARMEREXGridColumns.GARMEREXNumber)
                .Caption = "GARMEREX No."
                .DataType = GetType(System.Int32)
                .Width = 55
            End With

            With .Cols(GARMEREXGridColumns.FirstName)
                .Caption = "Name"
                .DataType = GetType(System.String)
                .Width = 100
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.LastName)
                .Caption = "Name"
                .DataType = GetType(System.String)
                .Width = 100
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.HandicapIndex)
                .Caption = "H.I."
                .DataType = GetType(System.String)
                .Width = 40
            End With

            ' Hidden sort key for the formatted H.I. column.
            With .Cols(GARMEREXGridColumns.HandicapIndexSort)
                .DataType = GetType(System.Decimal)
                .Visible = False
            End With

            With .Cols(GARMEREXGridColumns.RevisionDate)
                .DataType = GetType(System.DateTime)
                .Format = "MM/dd/yy"
                .Width = 90
                .Caption = "Revision Date"
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.ClubNumber)
                .DataType = GetType(System.String)
                .Width = 60
                .Caption = "Club Number"
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.ClubName)
                .DataType = GetType(System.String)
                .Width = 140
                .Caption = "Club Name"
                .Style.WordWrap = True
            End With

        End With

    End Sub

    ''' <summary>
    ''' Returns Nothing when the current row is the header; otherwise the hidden position column
    ''' gives the item's index in the cached list.
    ''' </summary>
    Public Function Selected() As CGHINInquiryItem
        Dim nIndex As Integer

        If grdHI.Row >= grdHI.Rows.Fixed Then
            nIndex = Convert.ToInt32(grdHI.Item(grdHI.Row, 8))
            Return DirectCast(m_objArray.Item(nIndex), CGHINInquiryItem)
        Else
            Return Nothing
        End If
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Setting DialogResult closes the form when it is shown modally.
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        ' The dialog closes with OK only when a data row is selected; otherwise it stays open with
        ' a prompt.
        If grdHI.Row >= grdHI.Rows.Fixed Then
            DialogResult = DialogResult.OK
        Else
            MessageBox.Show("Please select a Handicap Index and try again.", "GARMEREX Inquiry", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub

    Private Sub grdHI_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdHI.BeforeSort
        Dim xCol As GARMEREXGridColumns

        'sort the grid based on column number.  No data pointers used here
        xCol = e.Col
        ' A click on a new column starts ascending; repeated clicks on the same column flip the
        ' direction.
        If m_nSortCol <> xCol Then m_bSortAscending = True Else m_bSortAscending = Not m_bSortAscending
        m_nSortCol = xCol
        Select Case xCol
            Case GARMEREXGridColumns.HandicapIndex
                'sort the grid using our special sort, 
                e.Cancel = True
                grdHI.Sort(New HandicapIndexSort(grdHI, m_bSortAscending, GARMEREXGridColumns.HandicapIndex, _
                  GARMEREXGridColumns.HandicapIndexSort))
                ' The built-in sort was cancelled, so the header sort glyph is drawn here to match
                ' the custom order.
                If m_bSortAscending = True Then
                    grdHI.ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.HandicapIndex)
                Else
                    grdHI.ShowSortAt(C1.Win.C1FlexGrid.SortFlags.Descending, GARMEREXGridColumns.HandicapIndex)
                End If
        End Select
    End Sub

End Class
