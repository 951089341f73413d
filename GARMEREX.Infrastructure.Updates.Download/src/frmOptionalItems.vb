' Presents the optional entries of a files table as a checklist and writes the user's picks back
' into that table. The constructor builds the grid columns, then fills one grid row per row whose
' Optional column is true, keeping that row's position in the table in a hidden column. A grid
' row's selection mirrors its checkbox, and the mouse, edit and focus handlers keep the two in
' step. On OK, Save copies each row's selection into the OptionalUsed column and records whether
' any value differed. The caller can then read NoOptionalComponents and Changes.
Option Strict On
Option Explicit On 

Imports System.Threading
Imports System.IO
Imports System.ComponentModel
Imports System.Data
Imports Microsoft.Win32
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.FlexGrid

''' <summary>
''' The form keeps the table it was given and writes into it, so the caller sees the new
''' OptionalUsed values once the dialog closes with OK.
''' </summary>
Public Class frmOptionalItems

#Region " Constructor "

    ''' <summary>
    ''' SetupForm runs after InitializeComponent, because it configures grdComponents, which only
    ''' exists once the designer code has run.
    ''' </summary>
    Public Sub New(ByRef dtInfo As DataTable)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SetupForm(dtInfo)
    End Sub

#End Region

#Region " Member Variables "
    ''' <summary>
    ''' The table whose row positions are stored in the hidden Index column; Save reads and writes
    ''' it through those positions.
    ''' </summary>
    Private m_dtInfo As DataTable

    ''' <summary>
    ''' True when PopulateGrid found no row with Optional set.
    ''' </summary>
    Private m_bNoOptional As Boolean
    Private m_bChanges As Boolean
    ''' <summary>
    ''' Check value seen by BeforeMouseDown, compared in MouseDown to tell whether the click already
    ''' toggled the cell.
    ''' </summary>
    Private m_bValue As Boolean

    ''' <summary>
    ''' Member values 0 to 3 are used directly as grid column indexes, so their order sets the
    ''' column layout.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Index
        Check
        Name
        Description
    End Enum
    ''' <summary>
    ''' Must equal the number of members in GARMEREXGridColumns; it sizes the grid and the unused
    ''' data array in PopulateGrid.
    ''' </summary>
    Private Const mc_nCols As Integer = 4
#End Region

#Region " Private General Functions "
    ''' <summary>
    ''' Gives the focused cell the highlight colours only when its row is selected, so an unchecked
    ''' row does not look picked just because it has focus.
    ''' </summary>
    Private Sub SetFocusColors(ByVal nRow As Integer)
        With grdComponents
            If .Rows(nRow).Selected Then
                With .Styles.Focus
                    .BackColor = Color.FromKnownColor(KnownColor.Highlight)
                    .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
                End With
            Else
                With .Styles.Focus
                    .BackColor = Color.FromKnownColor(KnownColor.Window)
                    .ForeColor = Color.FromKnownColor(KnownColor.WindowText)
                End With
            End If
        End With
    End Sub
#End Region

#Region " Private Grid Functions "
    Private Sub SetupGrid()
        Dim cStyle As C1.Win.C1FlexGrid.CellStyle
        Dim col As C1.Win.C1FlexGrid.Column

        With grdComponents
            'Turn Off Redraw
            .Redraw = False

            'Basic Grid Properties
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None

            'Focus Areas
            cStyle = .Styles.Focus
            cStyle = Nothing

            'Set Column Count
            .Cols.Count = mc_nCols

            'Column Index
            col = .Cols(CInt(GARMEREXGridColumns.Index))
            ' Holds the row's position in m_dtInfo, which Save uses to find the row to update; it
            ' is hidden because it means nothing to the user.
            col.DataType = GetType(Int32)
            col.Visible = False
            col = Nothing

            'Column Check
            col = .Cols(CInt(GARMEREXGridColumns.Check))
            col.DataType = GetType(Boolean)
            col.Visible = True
            col.Width = 30
            col = Nothing

            'Column Name
            col = .Cols(CInt(GARMEREXGridColumns.Name))
            col.Width = 200
            col.Caption = "Component Name"
            col.DataType = GetType(String)
            col.StyleDisplay.WordWrap = True
            col = Nothing

            'Column Description
            .ExtendLastCol = True
            ' With ExtendLastCol set, this last column takes the width the other columns leave
            ' over.
            col = .Cols(CInt(GARMEREXGridColumns.Description))
            col.Caption = "Description"
            col.DataType = GetType(String)
            col.StyleDisplay.WordWrap = True
            col = Nothing

            'Auto Size The Columns
            SizeOneColumn(grdComponents, CInt(GARMEREXGridColumns.Description))

        End With


    End Sub

    ''' <summary>
    ''' Rebuilds the grid from m_dtInfo and turns Redraw back on, which also ends the Redraw = False
    ''' left by SetupGrid.
    ''' </summary>
    Private Sub PopulateGrid()
        Dim nRow As Integer
        ' Counts every table row, optional or not, so it always equals the table row position; for
        ' rows 0 (not optional), 1 and 2 (optional), the grid gets indices 1 and 2.
        Dim nIndex As Integer = 0
        Dim data(mc_nCols - 1) As Object
        Dim bOptional As Boolean, bOptionalUsed As Boolean
        Dim drInfo As DataRow
        Dim strDescription As String, strName As String

        With grdComponents
            .Redraw = False
            ' Drops all data rows and keeps only the header rows, so calling this again does not
            ' duplicate entries.
            .Rows.Count = .Rows.Fixed
            nRow = .Rows.Fixed

            For Each drInfo In m_dtInfo.Rows
                bOptional = CBool(drInfo.Item(FilesTableColumns.Optional.ToString))
                bOptionalUsed = CBool(drInfo.Item(FilesTableColumns.OptionalUsed.ToString))

                'Check for optional file
                If bOptional = True Then
                    strName = CStr(drInfo.Item(FilesTableColumns.OptionalName.ToString))
                    strDescription = CStr(drInfo.Item(FilesTableColumns.OptionalDescription.ToString))

                    'Add a row
                    .Rows.Count += 1

                    .Item(nRow, CInt(GARMEREXGridColumns.Check)) = bOptionalUsed
                    .Item(nRow, CInt(GARMEREXGridColumns.Index)) = nIndex
                    .Item(nRow, CInt(GARMEREXGridColumns.Name)) = strName
                    .Item(nRow, CInt(GARMEREXGridColumns.Description)) = strDescription

                    ' Row selection mirrors the checkbox, and Save reads the selection, not the
                    ' cell value.
                    .Rows(nRow).Selected = bOptionalUsed

                    'Increment Row
                    nRow += 1
                End If

                nIndex += 1
            Next

            'Set the no optional semaphore
            m_bNoOptional = (nRow = .Rows.Fixed)

            ' Needed because the Name and Description columns wrap text, so long descriptions need
            ' taller rows.
            .AutoSizeRows()
            .Redraw = True

        End With

    End Sub
#End Region

#Region " Private Functions "
    ''' <summary>
    ''' SetupGrid must run first, because PopulateGrid writes to columns by the index and data type
    ''' that SetupGrid gives them.
    ''' </summary>
    Private Sub SetupForm(ByRef dtInfo As DataTable)
        m_dtInfo = dtInfo

        'Setup the grid
        SetupGrid()

        'Populate the grid
        PopulateGrid()
    End Sub

#End Region

#Region " Public Functions "
    Public Function NoOptionalComponents() As Boolean
        Return m_bNoOptional
    End Function

    ''' <summary>
    ''' True once Save found at least one row whose OptionalUsed value changed; it stays false if
    ''' the dialog was cancelled.
    ''' </summary>
    Public Function Changes() As Boolean
        Return m_bChanges
    End Function

    ''' <summary>
    ''' Maps each grid row back to its table row through the hidden Index value, then stores the
    ''' row's selection as OptionalUsed.
    ''' </summary>
    Private Function Save() As Boolean
        Dim nRow As Integer
        Dim drInfo As DataRow
        Dim grdRow As C1.Win.C1FlexGrid.Row
        Dim nDataTableIndex As Integer

        Try
            With grdComponents
                'Look through the grid rows
                For nRow = .Rows.Fixed To .Rows.Count - 1
                    grdRow = .Rows(nRow)
                    nDataTableIndex = CInt(grdRow.Item(CInt(GARMEREXGridColumns.Index)))

                    drInfo = m_dtInfo.Rows(nDataTableIndex)
                    If Not drInfo Is Nothing Then
                        ' Once true, m_bChanges stays true; otherwise it becomes true only when
                        ' the stored value differs from the selection, so stored False and
                        ' selected True gives True.
                        m_bChanges = If(m_bChanges = False AndAlso CBool(drInfo.Item(FilesTableColumns.OptionalUsed.ToString)) = grdRow.Selected, False, True)
                        drInfo.Item(FilesTableColumns.OptionalUsed.ToString) = grdRow.Selected
                    End If
                Next
            End With

            'Commit the changes
            m_dtInfo.DataSet.AcceptChanges()

        Catch exp As Exception
            Throw exp
        End Try

        'Success
        Return True
    End Function
#End Region

#Region " Event Handlers "
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The dialog only closes with OK when Save returns True; Cancel leaves the table
        ' untouched.
        If Save() = True Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub grdComponents_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdComponents.Resize
        SizeOneColumn(grdComponents, CInt(GARMEREXGridColumns.Description))
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        SelectAll(grdComponents, True)
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        SelectAll(grdComponents, False)
    End Sub

    ''' <summary>
    ''' Runs after an edit of the Check cell, such as from the keyboard, and sets the row selection
    ''' to match the new value.
    ''' </summary>
    Private Sub grdComponents_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdComponents.AfterEdit
        With grdComponents
            .Rows(e.Row).Selected = CBool(.Item(e.Row, e.Col))
            SetFocusColors(e.Row)
        End With
    End Sub

    Private Sub grdComponents_StartEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdComponents.StartEdit
        ' Cancels every edit outside the Check column, so Name, Description and the hidden Index
        ' stay read-only.
        e.Cancel = If(e.Col <> CInt(GARMEREXGridColumns.Check), True, False)
    End Sub

    Private Sub grdComponents_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdComponents.RowColChange
        With grdComponents
            If .Row >= .Rows.Fixed Then
                SetFocusColors(.Row)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs before the grid handles the click, so it stores the checkbox value as it was before any
    ''' toggle.
    ''' </summary>
    Private Sub grdComponents_BeforeMouseDown(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles grdComponents.BeforeMouseDown
        Dim hit As C1.Win.C1FlexGrid.HitTestInfo

        hit = grdComponents.HitTest(e.X, e.Y)

        If hit.Row >= grdComponents.Rows.Fixed AndAlso hit.Column = CInt(GARMEREXGridColumns.Check) Then
            m_bValue = CBool(grdComponents.Item(hit.Row, CInt(GARMEREXGridColumns.Check)))
        End If
    End Sub

    ''' <summary>
    ''' If the grid's own handling already flipped the checkbox, the value no longer equals m_bValue
    ''' and nothing more is done; otherwise this flips it and the row selection together.
    ''' </summary>
    Private Sub grdComponents_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdComponents.MouseDown
        Dim hit As C1.Win.C1FlexGrid.HitTestInfo

        hit = grdComponents.HitTest(e.X, e.Y)

        If hit.Row >= grdComponents.Rows.Fixed AndAlso hit.Column = CInt(GARMEREXGridColumns.Check) Then
            If CBool(grdComponents.Item(hit.Row, CInt(GARMEREXGridColumns.Check))) = m_bValue Then
                grdComponents.Item(hit.Row, CInt(GARMEREXGridColumns.Check)) = Not m_bValue
                grdComponents.Rows(hit.Row).Selected = Not m_bValue
                SetFocusColors(hit.Row)
            End If
        End If
    End Sub

#End Region

End Class

''' <summary>
''' Progress of one file download, in the same units for both sizes.
''' </summary>
Public Structure UpdateFileCheckInformation
    Dim [File] As String
    Dim DownloadedSize As Int32
    Dim TotalSize As Int32

    ''' <summary>
    ''' Returns the downloaded share as a whole percent rounded by CInt, for example 512 of 1024
    ''' gives 50 and 1 of 3 gives 33; the result is not capped at 100.
    ''' </summary>
    Public Function Percentage() As Int32
        Dim dPerc As Double
        ' Without this, the division would give infinity or NaN, and CInt would throw.
        If TotalSize = 0 Then Return 0
        dPerc = CDbl(DownloadedSize) / CDbl(TotalSize)
        Return CInt(dPerc * 100)
    End Function


End Structure
