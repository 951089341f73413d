' Lets the user rename the flights of one flight group at a time in an editable grid. SetupForm
' loads and sorts the tournament's flight groups into the combo, and selecting the first group
' fires the change handler, which fills the grid through PopulateGrid. Only the New Name column
' can be edited. ValidateEdit sets the shared m_bChanges flag, which PromptChanges checks before
' switching groups or closing. Save rejects duplicate names, then writes each non-blank new name
' to its flight by the hidden ID. The main form's menu setup is called with all False on load and
' all True when the form closes.
#Region " Imports statements"

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.FlexGrid.Functions

#End Region

Public Class frmFlightRename

#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent because it fills the grid and combo, which must already
        ' exist.
        SetupForm()

        'Add any initialization after the InitializeComponent() call
    End Sub
#End Region

#Region " Member variables"
    ''' <summary>
    ''' Sorted flight groups, searched by ID whenever the combo selection changes.
    ''' </summary>
    Private m_objFlightGroups As CFlightGroups
    ''' <summary>
    ''' Group shown in the grid. It stays Nothing until the first selection, and the combo is set
    ''' back to it when a switch is refused.
    ''' </summary>
    Private m_objFlightGroup As CFlightGroup
    ''' <summary>
    ''' Flights of the current group, replaced by PopulateGrid; Save resolves each row's ID against
    ''' this collection.
    ''' </summary>
    Private m_objFlights As CFlights
    ''' <summary>
    ''' True while the grid is being built, so that RowColChange events fired by that work do not
    ''' open an editor.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Set by ValidateEdit and cleared by Save, PopulateGrid and SetupForm.
    ''' </summary>
    Private m_bChanges As Boolean
#End Region

#Region " Const"
    ''' <summary>
    ''' Must match the three GARMEREXGridColumns members.
    ''' </summary>
    Private mc_nCols As Integer = 3
    ''' <summary>
    ''' OldName is column 0, which SetupGrid makes the fixed column, and ID is hidden.
    ''' </summary>
    Protected Enum GARMEREXGridColumns
        OldName = 0
        NewName = 1
        ID = 2
    End Enum
#End Region

#Region " Functions that can be used outside the class"

    ''' <summary>
    ''' SetupForm uses this to decide whether to disable the main form's menus.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        Return cboFlightGroup.Items.Count > 0
    End Function

#End Region

#Region " Subroutines"
    ''' <summary>
    ''' Puts the current cell straight into edit mode when the selection lands on a New Name cell,
    ''' so the user can type without clicking twice.
    ''' </summary>
    Private Sub StartEditing()
        If m_bLoading = True Then ' no editing available currently
            Exit Sub
        End If

        With grdRename
            If .Col <> GARMEREXGridColumns.NewName Then
                Exit Sub
            End If

            ' Excludes the header row.
            If .Row >= .Rows.Fixed And .Row < .Rows.Count Then
                .StartEditing(.Row, GARMEREXGridColumns.NewName)
            End If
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
#End Region

#Region " Populate subroutines"
    Private Sub SetupForm()
        SetWaitCursor(True)

        m_objFlightGroups = g_objTournament.FlightGroups()

        m_objFlightGroups.Sort(New CFlightGroupSort())

        SetupGrid()

        With cboFlightGroup
            For Each objFlightGroup As CFlightGroup In m_objFlightGroups
                .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString())
            Next

            ' Setting SelectedIndex fires SelectedIndexChanged, which loads the first group.
            ' m_bChanges is still False then, so no prompt appears.
            If .Items.Count > 0 Then
                .SelectedIndex = 0
            End If
        End With

        m_bChanges = False

        SetWaitCursor(False)

        If LoadedOK Then
            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only if every non-blank new name is unique and all changed flights were
    ''' written. On a duplicate it shows a warning and changes nothing.
    ''' </summary>
    Private Function Save() As Boolean
        Dim cstrMessage As String = "Saving..."
        Dim bOK As Boolean = True

        Try
            pnlButtons.Enabled = False

            Dim nRow As Integer
            Dim nLastRow As Integer
            Dim strCheckName As String
            Dim strOtherName As String
            Dim nOtherRow As Integer

            With grdRename
                nLastRow = .Rows.Count - 1

                ' Compares each non-blank new name, trimmed and case-insensitive, with every other
                ' row's effective name. If row A's new name is "Blue" and row B has no new name
                ' but the old name "blue", that is a duplicate. A row's new name is never compared
                ' with its own old name.
                For nRow = .Rows.Fixed To nLastRow
                    strCheckName = Convert.ToString(.Item(nRow, GARMEREXGridColumns.NewName))

                    If Not strCheckName Is Nothing AndAlso strCheckName.Trim.Length > 0 Then
                        For nOtherRow = .Rows.Fixed To nLastRow
                            If nOtherRow <> nRow Then
                                strOtherName = Convert.ToString(.Item(nOtherRow, GARMEREXGridColumns.NewName))

                                ' A row with no new name keeps its old name, so that old name is
                                ' the one to test against.
                                If strOtherName Is Nothing OrElse strOtherName.Trim.Length = 0 Then
                                    strOtherName = Convert.ToString(.Item(nOtherRow, GARMEREXGridColumns.OldName))
                                End If

                                If String.Compare(strCheckName.Trim, strOtherName.Trim, True) = 0 Then
                                    bOK = False
                                    Exit For
                                End If
                            End If
                        Next
                    End If

                    If Not bOK Then
                        Exit For
                    End If
                Next

                If bOK Then
                    Dim objFlight As CFlight
                    Dim nFlightID As Integer

                    SetWaitCursor(True)
                    SetProgressBar(cstrMessage, 0)

                    For nRow = .Rows.Fixed To nLastRow
                        strCheckName = Convert.ToString(.Item(nRow, GARMEREXGridColumns.NewName))

                        If Not strCheckName Is Nothing AndAlso strCheckName.Trim.Length > 0 Then
                            strCheckName = strCheckName.Trim

                            ' Flights are found by the hidden ID, so a user sort that reorders the
                            ' rows does not break the mapping.
                            nFlightID = Convert.ToInt32(.Item(nRow, GARMEREXGridColumns.ID).ToString())

                            objFlight = m_objFlights.Find(nFlightID)

                            ' This comparison is case-sensitive, so changing only the case ("blue"
                            ' to "Blue") is still saved. A name identical to the current one skips
                            ' the update.
                            If String.Compare(objFlight.Name, strCheckName) <> 0 Then
                                ' Called with the whole flight collection, the target name and the
                                ' flight, before the new name is assigned.
                                SetTemporaryFlightNameIfNeeded(m_objFlights, strCheckName, objFlight)

                                objFlight.Name = strCheckName

                                objFlight.Update(True)

                                ' Shows the saved name as the current name.
                                .Item(nRow, GARMEREXGridColumns.OldName) = objFlight.Name
                            End If
                        End If

                        ' New names are cleared on every row, including rows that were not
                        ' written.
                        .Item(nRow, GARMEREXGridColumns.NewName) = Nothing

                        ' With four flights, rows 1 to 4 give nLastRow 4, so row 2 reports 50 and
                        ' row 4 reports 100. With no flights this loop does not run.
                        SetProgressBar(cstrMessage, Convert.ToInt32(nRow * 100 / nLastRow))
                    Next

                    m_bChanges = False

                    Return True
                Else
                    MessageBox.Show("Each flight must have an unique name.  Please modify the duplicate names and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End With
        Catch ex As Exception
            Throw ex
        Finally
            ' An exception leaves bOK True, so the progress bar and wait cursor are still reset.
            ' On a duplicate they were never set.
            If bOK = True Then
                SetProgressBar(Nothing, 0)

                SetWaitCursor(False)
            End If

            ' Buttons come back on every path, whether the save worked, was rejected or failed.
            pnlButtons.Enabled = True
        End Try
    End Function

    Private Function PopulateGrid() As Boolean
        m_bLoading = True

        m_objFlights = m_objFlightGroup.Flights()

        Dim nFlightCount As Integer = m_objFlights.Count
        Dim nRow As Integer
        Dim nCurrRow As Integer
        Dim objFlight As CFlight

        With grdRename
            .Redraw = False

            ' Cutting the grid back to the header first throws away the previous group's rows
            ' before the new count is set.
            .Rows.Count = .Rows.Fixed
            .Rows.Count = .Rows.Fixed + nFlightCount

            For nRow = 0 To nFlightCount - 1
                ' The offset of one relies on the single fixed row set in SetupGrid.
                nCurrRow = nRow + 1

                objFlight = m_objFlights.Item(nRow)

                .Item(nCurrRow, GARMEREXGridColumns.ID) = objFlight.FlightID.ToString
                .Item(nCurrRow, GARMEREXGridColumns.OldName) = objFlight.Name
                .Item(nCurrRow, GARMEREXGridColumns.NewName) = Nothing
            Next

            ' Word-wrapped names may need taller rows than Rows.MinSize.
            .AutoSizeRows()

            .Redraw = True
        End With

        m_bChanges = False

        m_bLoading = False
    End Function

    Private Sub SetupGrid()
        m_bLoading = True

        Dim objCol As C1.Win.C1FlexGrid.Column

        With grdRename
            .Redraw = False

            .ExtendLastCol = True

            .Rows.MinSize = 35

            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row

            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop

            .AllowEditing = True
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None

            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both

            ' Sorting is allowed because Save relies on the ID column, not on row position.
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.Free

            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus

            ' Leaves only the header row. PopulateGrid adds the data rows.
            .Rows.Fixed = 1
            .Rows.Count = 1

            .Cols.Count = mc_nCols
            ' Makes the OldName column a fixed column. BeforeEdit also blocks editing there.
            .Cols.Fixed = 1

            objCol = .Cols(GARMEREXGridColumns.ID)
            With objCol
                .Visible = False
                .DataType = GetType(Integer)
            End With

            objCol = .Cols(GARMEREXGridColumns.OldName)
            With objCol
                .DataType = GetType(String)
                .Caption = "Name"
                ' Integer division gives the old names half the grid width. SizeOneColumn then
                ' fits New Name and is called again on every resize.
                .Width = grdRename.Width \ 2

                .Style.WordWrap = True
            End With

            objCol = .Cols(GARMEREXGridColumns.NewName)
            With objCol
                .DataType = GetType(String)
                .Caption = "New Name"
                .Style.WordWrap = True
            End With

            SizeOneColumn(grdRename, GARMEREXGridColumns.NewName)

            .Redraw = True
        End With

        m_bLoading = False
    End Sub

#End Region

#Region " Form Event handlers"
    ''' <summary>
    ''' Returns whether the caller may go on. Yes returns Save's result, so a duplicate-name
    ''' rejection blocks the switch or close. No discards the edits.
    ''' </summary>
    Private Function PromptChanges() As Boolean
        If m_bChanges Then
            Select Case MessageBox.Show("Would you like to save your changes?", "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                Case DialogResult.Yes
                    Return Save()

                Case DialogResult.No
                    Return True

                Case DialogResult.Cancel
                    Return False

            End Select
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Closes only after a successful save. The Closing prompt then finds m_bChanges False and does
    ''' not ask again.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Save() Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Any unsaved edits are handled by the Closing handler's prompt.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Choosing Cancel in the prompt, or a failed save, keeps the form open.
    ''' </summary>
    Private Sub frmFlightGroupRename_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = Not PromptChanges()
    End Sub

    Private Sub grdRename_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdRename.BeforeEdit
        ' Rejects edits to every column except New Name.
        e.Cancel = (e.Col <> GARMEREXGridColumns.NewName)
    End Sub

    Private Sub grdRename_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdRename.RowColChange
        StartEditing()
    End Sub

    ''' <summary>
    ''' Marks changes when the editor text differs from the cell, treating an empty cell as "".
    ''' Opening an empty cell and leaving it empty does not set the flag. Nothing clears it again if
    ''' the user types the old text back.
    ''' </summary>
    Private Sub grdRename_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdRename.ValidateEdit
        With grdRename
            Dim strOriginalValue As String

            If .Item(e.Row, e.Col) Is Nothing Then
                strOriginalValue = ""
            Else
                strOriginalValue = .Item(e.Row, e.Col).ToString
            End If

            If String.Compare(.Editor.Text, strOriginalValue) <> 0 Then
                m_bChanges = True
            End If
        End With
    End Sub

    Private Sub cboFlightGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFlightGroup.SelectedIndexChanged
        If cboFlightGroup.SelectedIndex >= 0 Then
            Dim objNewFlightGroup As CFlightGroup = m_objFlightGroups.Find(Int32.Parse(cboFlightGroup.Value))

            ' Reselecting the group already shown does nothing.
            If Me.m_objFlightGroup Is Nothing OrElse objNewFlightGroup.FlightGroupID <> m_objFlightGroup.FlightGroupID Then
                If PromptChanges() Then
                    m_objFlightGroup = objNewFlightGroup
                    PopulateGrid()
                Else
                    If Not Me.m_objFlightGroup Is Nothing Then
                        ' Setting the value fires this handler again, but the ID matches the
                        ' current group, so no second prompt occurs.
                        cboFlightGroup.Value = m_objFlightGroup.FlightGroupID.ToString()
                    End If

                End If
            End If
        End If
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        ' The result is ignored because Save has already shown the warning for duplicates.
        Save()
    End Sub

    Private Sub grdRename_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdRename.Resize
        SizeOneColumn(grdRename, GARMEREXGridColumns.NewName)
    End Sub

    Private Sub frmFlightRename_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Calls the menu setup with all True, the reverse of the all-False call SetupForm makes
        ' after a successful load.
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub


#End Region

    Private Sub grdRename_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdRename.Enter
    End Sub
End Class
