Imports C1.Win.C1FlexGrid

Namespace Global.GARMEREX.Infrastructure.FlexGrid

    ''' <summary>
    ''' Helpers the forms share for their grids: stretching one column, selecting all rows, reading
    ''' the selected rows' IDs and moving the selected rows up or down.
    ''' </summary>
    Public Module Functions

        ''' <summary>
        ''' Stretches nCol to take the width the other visible columns leave, less the vertical
        ''' scroll bar when the rows overflow, but never below its own text width. With
        ''' bSizeOthers the other visible columns are first fitted to their text.
        ''' </summary>
        Public Sub SizeOneColumn(ByVal grd As C1FlexGrid, ByVal nCol As Integer, Optional ByVal bSizeOthers As Boolean = False)
            Dim nOthers As Integer = 0
            Dim nRowsHeight As Integer = 0
            Dim nIndex As Integer

            With grd
                If nCol < 0 OrElse nCol >= .Cols.Count Then Return
                For nIndex = 0 To .Cols.Count - 1
                    If nIndex <> nCol AndAlso .Cols(nIndex).Visible Then
                        If bSizeOthers Then .AutoSizeCol(nIndex)
                        nOthers += .Cols(nIndex).WidthDisplay
                    End If
                Next
                For nIndex = 0 To .Rows.Count - 1
                    nRowsHeight += .Rows(nIndex).HeightDisplay
                Next

                Dim nWidth As Integer = .ClientSize.Width - nOthers
                If nRowsHeight > .ClientSize.Height Then nWidth -= SystemInformation.VerticalScrollBarWidth
                .AutoSizeCol(nCol)
                If nWidth > .Cols(nCol).Width Then .Cols(nCol).Width = nWidth
            End With
        End Sub

        ''' <summary>
        ''' Selects (or clears) every visible data row. Outside ListBox mode the selection becomes
        ''' the whole data area, or shrinks back to the cursor cell.
        ''' </summary>
        Public Sub SelectAll(ByVal grd As C1FlexGrid, ByVal bSelect As Boolean)
            Dim nRow As Integer

            With grd
                If .SelectionMode = SelectionModeEnum.ListBox Then
                    For nRow = .Rows.Fixed To .Rows.Count - 1
                        .Rows(nRow).Selected = bSelect AndAlso .Rows(nRow).Visible
                    Next
                ElseIf bSelect Then
                    .Select(.Rows.Fixed, .Cols.Fixed, .Rows.Count - 1, .Cols.Count - 1)
                Else
                    .Select(.Row, .Col)
                End If
            End With
        End Sub

        ''' <summary>
        ''' The values of column nCol in the selected rows, top to bottom, as Integers; with
        ''' bVisibleOnly hidden rows are left out. No selection gives an empty array.
        ''' </summary>
        Public Function SelectedToArray(ByVal grd As C1FlexGrid, ByVal nCol As Integer, ByVal bVisibleOnly As Boolean) As Integer()
            Dim objIDs As New List(Of Integer)

            For Each objRow As Row In grd.Rows.Selected
                If Not bVisibleOnly OrElse objRow.Visible Then
                    objIDs.Add(Convert.ToInt32(grd(objRow.Index, nCol)))
                End If
            Next
            Return objIDs.ToArray()
        End Function

        ''' <summary>
        ''' Moves the selected rows one place up or down as a block; nothing moves when the block
        ''' already touches that end. The selection moves with the rows.
        ''' </summary>
        Public Sub MoveItemsUpDown(ByVal grd As C1FlexGrid, ByVal bUp As Boolean)
            Dim nStep As Integer = If(bUp, 1, -1)
            Dim nStart, nEnd, nRow As Integer

            With grd
                If .Rows.Count <= .Rows.Fixed Then Return
                If .Rows(If(bUp, .Rows.Fixed, .Rows.Count - 1)).Selected Then Return
                Dim bListBox As Boolean = (.SelectionMode = SelectionModeEnum.ListBox)
                Dim objSelected As New List(Of Row)
                For nRow = .Rows.Fixed To .Rows.Count - 1
                    If .Rows(nRow).Selected Then objSelected.Add(.Rows(nRow))
                Next
                If objSelected.Count = 0 Then Return

                If bUp Then
                    nStart = .Rows.Fixed + 1
                    nEnd = .Rows.Count - 1
                Else
                    nStart = .Rows.Count - 2
                    nEnd = .Rows.Fixed
                End If
                ' Walking from the edge inward, each selected row swaps with its neighbour, so a
                ' selected block shifts by one as a whole.
                For nRow = nStart To nEnd Step nStep
                    If objSelected.Contains(.Rows(nRow)) Then .Rows.Move(nRow, nRow - nStep)
                Next
                If Not bListBox Then .Select(.Row - nStep, .Col, .RowSel - nStep, .ColSel)
            End With
        End Sub

    End Module

End Namespace
