' Provides a dialog for editing an ordered list of concatenation items belonging to one
' CFieldConcat. Each grid row holds three things: a readable type description, a hidden type name,
' and a hidden item object. The property grid edits whichever row's object is selected. SetupForm
' fills the grid from the object returned by each item's Clone, and the buttons add, delete and
' reorder rows. The OK button validates every row before setting DialogResult, and ConcatItems
' rebuilds a collection from the rows in their current order.
Imports C1.Win
Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure.Utilities.General

Friend Class frmFieldConcatEditor

#Region "Module Level Declarations"
    ''' <summary>
    ''' Owner passed to every new CFieldConcatItem and CFieldConcatItems, and the start of the
    ''' Parent chain that cmdOK_Click climbs for the application name.
    ''' </summary>
    Private m_objConcat As CFieldConcat
#End Region

#Region "Module Level Enumarations"
    ''' <summary>
    ''' Values 0, 1 and 2 are used directly as grid column indices, matching the three columns set
    ''' in SetupForm.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        FieldDisplayName
        FieldName
        FieldObject
    End Enum
#End Region

    Friend Sub New(ByVal objConcat As CFieldConcat)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        SetupForm(objConcat)

    End Sub

    ''' <summary>
    ''' Column-level flags only; SetupForm also sets grid-wide AllowEditing to False, so values are
    ''' changed through the property grid rather than in the cells.
    ''' </summary>
    Private Sub SetDefaultColumnProperties(ByVal objCol As Column)

        With objCol
            .AllowDragging = False
            .AllowEditing = True
            .AllowMerging = False
            .AllowResizing = False
            .AllowSorting = False

        End With 'objCol

    End Sub
    ''' <summary>
    ''' Setting Row and SelectedObject together keeps the highlighted row and the property grid on
    ''' the same object, so property grid edits change the object stored in that row's hidden cell.
    ''' </summary>
    Private Sub SelectRow(ByVal nRow As Integer)

        grdItem.Row = nRow
        pgProperty.SelectedObject = grdItem.Item(nRow, GARMEREXGridColumns.FieldObject)

    End Sub


    ''' <summary>
    ''' With Rows.Fixed at 0, row 0 is the first data row. nCol counts rows here, not columns.
    ''' </summary>
    Public Sub SetupForm(ByVal objConcat As CFieldConcat)

        Dim nCol As Integer
        Dim objItem As CFieldConcatItem

        m_objConcat = objConcat

        'Set up the grid properties
        With Me.grdItem
            .SelectionMode = SelectionModeEnum.Row
            .ExtendLastCol = True
            .Rows.Fixed = 0
            .Cols.Count = 3
            .Cols.Fixed = 0
            .AllowEditing = False
            With .Cols(GARMEREXGridColumns.FieldDisplayName)
                SetDefaultColumnProperties(Me.grdItem.Cols(GARMEREXGridColumns.FieldDisplayName))
            End With 'Cols(GARMEREXGridColumns.FieldDisplayName)

            With .Cols(GARMEREXGridColumns.FieldName)
                SetDefaultColumnProperties(Me.grdItem.Cols(GARMEREXGridColumns.FieldName))
                .Visible = False
            End With 'Cols(GARMEREXGridColumns.FieldName)

            With .Cols(GARMEREXGridColumns.FieldObject)
                .Visible = False
                SetDefaultColumnProperties(Me.grdItem.Cols(GARMEREXGridColumns.FieldObject))
            End With

            'Load in the grid with our collection
            .Rows.Count = m_objConcat.Items.Count
            nCol = 0
            For Each objItem In m_objConcat.Items
                .Item(nCol, GARMEREXGridColumns.FieldDisplayName) = EnumeratedTypeGetDescription(objItem.ConcatenationType)
                .Item(nCol, GARMEREXGridColumns.FieldName) = objItem.ConcatenationType.ToString
                .Item(nCol, GARMEREXGridColumns.FieldObject) = objItem.Clone
                nCol = nCol + 1
            Next

            'If we did not have anything in the collection, add in a concatenation item
            If .Rows.Count = 0 Then
                ' An empty collection still gets one default row, so the grid always has at least
                ' one row and SelectRow(0) is valid.
                .Rows.Count = 1
                objItem = New CFieldConcatItem(m_objConcat)
                .Item(0, GARMEREXGridColumns.FieldDisplayName) = EnumeratedTypeGetDescription(objItem.ConcatenationType)
                .Item(0, GARMEREXGridColumns.FieldName) = objItem.ConcatenationType.ToString
                .Item(0, GARMEREXGridColumns.FieldObject) = objItem
            End If

            SelectRow(0)

        End With 'Me.grdItem

    End Sub
    ''' <summary>
    ''' Moves the selected row one place and keeps it selected. With 3 rows, moving row 1 up goes to
    ''' 0, while moving row 2 down fails the bounds test and does nothing.
    ''' </summary>
    Private Sub MoveItem(ByVal bUp As Boolean)

        Dim nRowNew As Integer

        nRowNew = grdItem.Row
        If (bUp And nRowNew > 0) Or (Not bUp And nRowNew < (grdItem.Rows.Count - 1)) Then

            'Let's get the new row
            If bUp Then
                nRowNew = nRowNew - 1
            Else
                nRowNew = nRowNew + 1
            End If
            grdItem.Rows.Move(grdItem.Row, nRowNew)
            SelectRow(nRowNew)
        End If

    End Sub

    ''' <summary>
    ''' Built new on every read from the hidden object column. Row order becomes collection order,
    ''' and property grid edits are included. Nothing is written back into m_objConcat.Items.
    ''' </summary>
    Public ReadOnly Property ConcatItems() As CFieldConcatItems
        Get

            Dim nRow As Integer
            Dim objConcat As CFieldConcatItems
            Dim objItem As CFieldConcatItem

            objConcat = New CFieldConcatItems(m_objConcat)
            For nRow = 0 To grdItem.Rows.Count - 1
                objItem = CType(grdItem.Item(nRow, GARMEREXGridColumns.FieldObject), CFieldConcatItem)
                objConcat.Add(objItem)
            Next

            Return objConcat

        End Get
    End Property

#Region "Button Click Event Handlers"

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click

        Dim nSelectedRow As Integer
        Dim objConcatItem As CFieldConcatItem

        'First let's add our field to the end of the grid after resizing it
        With grdItem
            ' The old row count is the index of the row about to be appended. With 2 rows, the new
            ' item goes in row 2 and is selected.
            nSelectedRow = .Rows.Count
            .Rows.Count = .Rows.Count + 1
            objConcatItem = New CFieldConcatItem(m_objConcat)
            .Item(nSelectedRow, GARMEREXGridColumns.FieldDisplayName) = EnumeratedTypeGetDescription(objConcatItem.ConcatenationType)
            .Item(nSelectedRow, GARMEREXGridColumns.FieldName) = objConcatItem.ConcatenationType.ToString
            .Item(nSelectedRow, GARMEREXGridColumns.FieldObject) = objConcatItem
            SelectRow(nSelectedRow)
        End With

    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click

        Dim nSelectedRow As Integer

        ' Row is -1 when nothing is selected, so Delete then does nothing.
        nSelectedRow = grdItem.Row
        If nSelectedRow < 0 Then Exit Sub
        grdItem.Rows.Remove(nSelectedRow)
        ' After removing the last row, selection moves to the new last row. With 3 rows, deleting
        ' row 2 leaves 2 rows and selects row 1. If no rows remain, the property grid is cleared,
        ' and OK will refuse to close.
        If nSelectedRow >= grdItem.Rows.Count Then
            If grdItem.Rows.Count > 0 Then
                SelectRow(grdItem.Rows.Count - 1)
            Else
                pgProperty.SelectedObject = Nothing
            End If
        Else
            SelectRow(nSelectedRow)
        End If

    End Sub

    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click

        MoveItem(True)

    End Sub

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click

        MoveItem(False)

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim nRow As Integer
        Dim objConcatItem As CFieldConcatItem
        Dim sAppName As String

        ' The application name is four Parent levels above the concat object and is used only as
        ' the message box caption.
        sAppName = m_objConcat.Parent.Parent.Parent.Parent.ApplicationName

        'Make sure that we have a field in the grid.
        If grdItem.Rows.Count = 0 Then
            MessageBox.Show("Multiple Fields must have at least one field defined.  Please add a field and try again.", sAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        'We must make sure that we have all of our data fields set
        For nRow = 0 To grdItem.Rows.Count - 1
            objConcatItem = CType(grdItem.Item(nRow, GARMEREXGridColumns.FieldObject), CFieldConcatItem)
            If objConcatItem.ConcatenationType = ReportConcatFieldType.Database Then
                If objConcatItem.AvailableField Is Nothing Then
                    SelectRow(nRow)
                    MessageBox.Show("Each Database Item must have an Available Field affiliated with it.  Please select an Available Field and try again.", sAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                Else
                    If objConcatItem.AvailableField.PivotValue Then
                        If objConcatItem.PivotValue Is Nothing Then
                            SelectRow(nRow)
                            MessageBox.Show(String.Format("Please enter a value for {0} and try again.", objConcatItem.AvailableField.PivotColumnName), sAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        ElseIf objConcatItem.PivotValue.Length = 0 Then
                            SelectRow(nRow)
                            MessageBox.Show(String.Format("Please enter a value for {0} and try again.", objConcatItem.AvailableField.PivotColumnName), sAppName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Next

        'Set the return value for the form
        Me.DialogResult = DialogResult.OK


    End Sub

#End Region

#Region "Grid Event Handlers"

#Region "PropertyGrid Event Handlers"
    ''' <summary>
    ''' Only a ConcatenationType change needs the grid refreshed, because the other properties are
    ''' held on the same object the row already stores. The name comparison ignores case.
    ''' </summary>
    Private Sub pgProperty_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles pgProperty.PropertyValueChanged

        'Let's check which property changed
        If String.Compare(e.ChangedItem.PropertyDescriptor.Name, "ConcatenationType", True) = 0 Then

            'We need to change the text for our enumerated type so that it displays properly
            Dim objConcat As ReportConcatFieldType

            objConcat = CType(e.ChangedItem.Value, ReportConcatFieldType)
            grdItem.Item(grdItem.Row, GARMEREXGridColumns.FieldName) = objConcat.ToString
            grdItem.Item(grdItem.Row, GARMEREXGridColumns.FieldDisplayName) = EnumeratedTypeGetDescription(objConcat)
        End If


    End Sub
#End Region

    ''' <summary>
    ''' Row is below Rows.Fixed (0) only when there is no selection. An empty object cell leaves the
    ''' property grid showing its previous object.
    ''' </summary>
    Private Sub grdItem_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdItem.RowColChange

        'We must display the type in the property grid of what is in our grid
        If grdItem.Rows.Count > 0 AndAlso grdItem.Row >= grdItem.Rows.Fixed Then
            Dim objObject As Object

            objObject = grdItem.Item(grdItem.Row, GARMEREXGridColumns.FieldObject)
            If objObject Is Nothing Then
                Exit Sub
            Else
                pgProperty.SelectedObject = objObject
            End If
        End If

    End Sub

#End Region

End Class
