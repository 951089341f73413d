' Lets the user type new players into a grid, one row per player and one column per configured
' import field, and saves the edited rows into the current tournament through the import pipeline.
' SetupGrid builds the columns from the field list, LoadBlankRows appends rows with default
' values, and the edit events mark rows dirty through RowDirty, which also refreshes the player
' count. Save passes each dirty row's cell text to CImport.ImportDataLine, removes rows that
' imported or were never edited, and colours the rest. m_bLoading stops the editor from opening on
' its own while the grid is rebuilt or saved. Closing the form and editing the format both go
' through PromptChanges first.
Option Strict On
Option Explicit On

Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.CommonGARMEREX
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Utilities.General
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports System.ComponentModel
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.BusinessLayer.TPPDTOConversion
Imports GARMEREX.Infrastructure.FlexGrid

Public Class frmCustomInput
    Private m_objIE As CImportExport
    Private m_objTPP As TPPPlayerImportExport

    ''' <summary>
    ''' PlayerImportExportField list in column order; grid column n holds field n - 1, because
    ''' column 0 shows the row number.
    ''' </summary>
    Private m_objFields As ArrayList
    ''' <summary>
    ''' While True, AfterRowColChange does not open the editor, so moving the cursor during a
    ''' rebuild or save does not start an edit.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Styles created once per form; Save assigns them to whole rows, yellow for a player that
    ''' already exists and red for any other failure.
    ''' </summary>
    Private m_objCellStyleExists As CellStyle
    Private m_objCellStyleError As CellStyle
    ''' <summary>
    ''' Number of blank rows added on setup and again whenever a save or reset leaves the grid with
    ''' no data rows.
    ''' </summary>
    Private Const mc_nBlankRowsDefault As Integer = 312
    Private m_bStartEditing As Boolean

    Public Sub New(ByVal objTPP As TPPPlayerImportExport)
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm(objTPP)
    End Sub

    ''' <summary>
    ''' Date editor that replaces the grid's built-in editor for Date columns; it is declared
    ''' WithEvents so that its ValueChanged event can mark the row dirty.
    ''' </summary>
    Private WithEvents m_objEditor As CFlexGridCustomEditDateTime

    ''' <summary>
    ''' A row's dirty flag is stored in Row.UserData; a row counts as a player to save only when it
    ''' is True. Row numbers outside the data rows read as False and ignore writes.
    ''' </summary>
    Private Property RowDirty(ByVal nRow As Integer) As Boolean
        Get
            With grdInput
                If nRow >= .Rows.Fixed AndAlso nRow <= .Rows.Count - 1 Then
                    With .Rows(nRow)
                        ' New rows get False from SetupValueDefaults, so UserData is never left
                        ' unset for a data row.
                        Return Convert.ToBoolean(.UserData)
                    End With
                End If
            End With
        End Get
        Set(ByVal Value As Boolean)
            With grdInput
                If nRow >= .Rows.Fixed AndAlso nRow <= .Rows.Count - 1 Then

                    .Rows(nRow).UserData = Value

                    ' Every change to the flag recounts all rows, so the player label stays
                    ' current.
                    SetCounts()
                End If
            End With
        End Set
    End Property

    ''' <summary>
    ''' With nothing selected, the GARMEREX resolution is used. Otherwise the combo value is parsed
    ''' as an enum member name, the same text that Save stores in the preference.
    ''' </summary>
    Private Function GetDuplicateMethod() As TPPTournamentImportResolution
        If Me.cboDuplicate.SelectedIndex < 0 Then
            Return TPPTournamentImportResolution.GARMEREX
        Else
            Return CType([Enum].Parse(GetType(TPPTournamentImportResolution), Me.cboDuplicate.Value), TPPTournamentImportResolution)
        End If
    End Function


    ''' <summary>
    ''' The order matters: the field list must be loaded before SetupGrid, because it builds one
    ''' column per field.
    ''' </summary>
    Private Sub SetupForm(ByVal objTPP As TPPPlayerImportExport)

        SetWaitCursor(True)

        m_objTPP = objTPP

        m_objIE = New CImportExport(CImportExport.FormatMethods.Players)


        ' The editor is bound to grdInput here; clear and null are allowed, so a date cell can be
        ' emptied.
        m_objEditor = New CFlexGridCustomEditDateTime(Me.grdInput, CType(18, C1.Win.C1Input.FormatTypeEnum), True, False)
        With m_objEditor
            .Calendar.ShowClearButton = True
            .AllowDbNull = True
            .EmptyAsNull = True
        End With


        With Me.grdInput
            m_objCellStyleExists = .Styles.Add("Exists", .Styles.Normal)
            m_objCellStyleExists.BackColor = Color.Yellow

            m_objCellStyleError = .Styles.Add("Error", .Styles.Normal)
            m_objCellStyleError.BackColor = Color.Red

            .KeyActionEnter = KeyActionEnum.MoveDown
            .KeyActionTab = KeyActionEnum.MoveAcross

        End With

        m_objFields = m_objIE.PlayerImportExportFieldsCustomInput()


        ' Restores the duplicate-handling choice saved by the last successful pass through Save;
        ' an empty preference leaves the default.
        Me.cboDuplicate.LoadFromEnum(GetType(TPPTournamentImportResolution), True)
        Dim strDuplicate As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.PlayerImportMethod)
        If Not strDuplicate Is Nothing AndAlso strDuplicate.Length > 0 Then
            Me.cboDuplicate.Value = strDuplicate
        End If

        SetupGrid()

        EnableSave()

        SetWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Appends nRows rows at the bottom, moves the cursor to the first data cell of the first new
    ''' row, and fills in the list defaults. For example, a grid holding only its header row
    ''' (Rows.Count 1) grows to 313 rows, and rows 1 through 312 get their defaults. A count of zero
    ''' or less only refreshes the counts.
    ''' </summary>
    Private Sub LoadBlankRows(Optional ByVal nRows As Integer = mc_nBlankRowsDefault)
        If nRows > 0 Then
            Dim nIndex As Integer

            With Me.grdInput
                Dim nFirstNewRow As Integer = .Rows.Count
                .Redraw = True
                .Rows.Count += nRows

                .Row = nFirstNewRow
                .Col = .Cols.Fixed

                For nIndex = nFirstNewRow To .Rows.Count - 1
                    SetupValueDefaults(nIndex)
                Next
                .Redraw = True
            End With
        End If
        SetCounts()
    End Sub

    ''' <summary>
    ''' Opens the editor only when the cursor is on a data cell; Boolean columns are skipped because
    ''' their check box is toggled directly.
    ''' </summary>
    Private Sub StartEditing()
        With Me.grdInput
            If .Row >= .Rows.Fixed AndAlso .Row < .Rows.Count AndAlso _
                    .Col >= .Cols.Fixed AndAlso .Col < .Cols.Count AndAlso _
                        Not .Cols(.Col).DataType Is GetType(Boolean) Then
                .StartEditing(.Row, .Col)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds every column from m_objFields and replaces all rows with fresh blank rows, so any
    ''' unsaved input is lost; cmdEdit_Click asks about saving before it calls this.
    ''' </summary>
    Private Sub SetupGrid()

        m_bLoading = True

        With Me.grdInput

            .ExtendLastCol = True
            .AllowMerging = AllowMergingEnum.FixedOnly
            .SelectionMode = SelectionModeEnum.Cell
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.FixedOnly
            .AllowResizing = AllowResizingEnum.Both
            .AllowSorting = AllowSortingEnum.None
            .ShowButtons = ShowButtonsEnum.WithFocus
            .HighLight = HighLightEnum.WithFocus

            .Rows.Fixed = 1

            .Row = 0
            .Col = 0

            .Rows.Count = 1


            .Cols.Fixed = 0
            ' The column count is cleared to zero before it is set again, so settings from an
            ' earlier field layout do not carry over into the new columns.
            .Cols.Count = 0

            .Cols.Count = m_objFields.Count + 1

            .Cols.Fixed = 1

            Dim nIndex As Integer = .Cols.Fixed

            ' Column 0 is the read-only row-number column that SetCounts fills.
            With .Cols(0)
                .AllowEditing = False
                .Width = 30
            End With

            Dim objField As PlayerImportExportField
            For Each objField In m_objFields

                With .Cols(nIndex)

                    .AllowEditing = True
                    ' Column.UserData holds each list column's default value; SetupValueDefaults
                    ' copies it into every new row.
                    .Caption = objField.Fieldname

                    .Name = objField.PropertyName

                    Dim objDataType As System.Type = objField.GetDataType

                    ' The gender choices follow the tournament: a Female tournament offers only
                    ' Female, a Male tournament only Male, and any other gender offers both. Mixed
                    ' and Male default to Male, Female defaults to Female, and any other gender
                    ' sets no default.
                    If objDataType Is GetType(TPPGender) Then
                        ' Exclude Unisex as a viable choice for individual players

                        Dim objList As New Collections.Specialized.ListDictionary

                        Dim objGender As TPPGender = m_objTPP.Tournament.Gender
                        If objGender <> TPPGender.Female Then
                            objList.Add(TPPGender.Male.ToString, TPPGender.Male.ToString)
                        End If
                        If objGender <> TPPGender.Male Then
                            objList.Add(TPPGender.Female.ToString, TPPGender.Female.ToString)
                        End If


                        Select Case objGender
                            Case TPPGender.Mixed, TPPGender.Male
                                .UserData = TPPGender.Male.ToString
                            Case TPPGender.Female
                                .UserData = TPPGender.Female.ToString
                        End Select

                        ' DataMap keys are enum member names, so the cells store the name as text,
                        ' which Save then passes to the import.
                        .DataType = GetType(String)
                        .DataMap = objList


                    ElseIf objDataType Is GetType(TPPCaddieRequest) Then

                        Dim objList As New Collections.Specialized.ListDictionary

                        Dim objCaddieRequestDefault As TPPCaddieRequest = CTPPPreferences.CaddieRequestDefault
                        ' A stored preference of -1 means no caddie default has been chosen, so
                        ' Walk is used instead.
                        If objCaddieRequestDefault = -1 Then
                            objCaddieRequestDefault = TPPCaddieRequest.Walk
                        End If
                        For Each objEnum As [Enum] In [Enum].GetValues(objDataType)
                            ' Members whose name starts with an underscore are left out of the
                            ' choices.
                            If objEnum.ToString.ToCharArray()(0) <> "_"c Then
                                objList.Add(objEnum.ToString, General.EnumeratedTypeGetDescription(objEnum))
                            End If
                        Next
                        .UserData = objCaddieRequestDefault.ToString

                        .DataType = GetType(String)
                        .DataMap = objList

                    ElseIf objDataType.IsSubclassOf(GetType([Enum])) Then
                        Dim objList As New Collections.Specialized.ListDictionary

                        Dim bFirst As Boolean = False

                        For Each objEnum As [Enum] In [Enum].GetValues(objDataType)
                            If objEnum.ToString.ToCharArray()(0) <> "_"c Then
                                ' For other enums, the first member shown becomes the column's
                                ' default.
                                If Not bFirst Then
                                    bFirst = True
                                    .UserData = objEnum.ToString
                                End If
                                objList.Add(objEnum.ToString, General.EnumeratedTypeGetDescription(objEnum))
                            End If
                        Next

                        .DataType = GetType(String)
                        .DataMap = objList

                    ElseIf String.Compare(.Name, "HandicapIndex", True) = 0 OrElse _
                            String.Compare(.Name, "HandicapIndex9Hole", True) = 0 OrElse _
                            String.Compare(.Name, "CourseHandicap", True) = 0 Then
                        .DataType = GetType(String)
                    Else
                        .DataType = objDataType
                    End If

                End With
                nIndex += 1
            Next

        End With

        LoadBlankRows()

        With grdInput
            ' The first edit only starts when the grid can take focus; if it can't yet,
            ' frmCustomInput_Activated starts it later.
            If .CanFocus Then
                .Focus()
                StartEditing()
            End If
        End With

        m_bLoading = False
    End Sub

    Private Sub AddRow()
        LoadBlankRows(1)
    End Sub

    ''' <summary>
    ''' Renumbers column 0 from 1 (with one fixed row, row 1 shows 1) and puts the number of dirty
    ''' rows into lblRow. Redraw is turned off during the loop so the grid does not repaint once per
    ''' row.
    ''' </summary>
    Private Sub SetCounts()
        Dim nPlayers, nBlank As Integer
        Dim nIndex As Integer
        With Me.grdInput

            .Redraw = False

            For nIndex = .Rows.Fixed To .Rows.Count - 1
                .Item(nIndex, 0) = nIndex - .Rows.Fixed + 1
                ' Count # of players
                If RowDirty(nIndex) Then
                    nPlayers += 1
                Else
                    nBlank += 1
                End If
            Next
            .Redraw = True
        End With

        lblRow.Text = nPlayers.ToString
    End Sub

    ''' <summary>
    ''' Writes each list column's default into the row and marks the row clean, so rows holding only
    ''' defaults are neither counted nor saved.
    ''' </summary>
    Private Sub SetupValueDefaults(ByVal nRow As Integer)
        Dim objField As Column
        With Me.grdInput
            For Each objField In .Cols
                If Not CType(objField.DataMap, Collections.Specialized.ListDictionary) Is Nothing Then
                    .Item(nRow, objField.Index) = objField.UserData
                End If
            Next

            .Rows(nRow).UserData = False

        End With
    End Sub

    Private Function IsDirty() As Boolean
        Dim nIndex As Integer
        With Me.grdInput
            For nIndex = .Rows.Fixed To .Rows.Count - 1
                If Me.RowDirty(nIndex) Then Return True
            Next
        End With
        Return False
    End Function

    ''' <summary>
    ''' Returns True when the caller may go on and discard the grid. Yes returns the result of Save,
    ''' so the form stays open if any row failed. No discards the rows, Cancel returns False, and
    ''' any other result reaches the end of the function and returns False.
    ''' </summary>
    Private Function PromptChanges() As Boolean
        If IsDirty() Then
            Select Case MessageBox.Show("Would you like to save your changes?  If you do not save your changes, the player(s) will not be added to the tournament.", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case System.Windows.Forms.DialogResult.Yes
                    Return Save()
                Case System.Windows.Forms.DialogResult.No
                    Return True
                Case System.Windows.Forms.DialogResult.Cancel
                    Return False
                Case System.Windows.Forms.DialogResult.Abort, System.Windows.Forms.DialogResult.Retry, _
                    System.Windows.Forms.DialogResult.Ignore

            End Select
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns True only if every dirty row imported OK. With no dirty rows it returns False and
    ''' changes nothing.
    ''' </summary>
    Private Function Save() As Boolean
        Dim nErrors As Integer
        Dim nExists As Integer
        Dim nSaved As Integer
        Dim nRow As Integer = 0

        If Not IsDirty() Then Exit Function

        m_bLoading = True

        With Me.grdInput
            .Redraw = False

            SetWaitCursor(True)
            m_objTPP.SetProgressBar("Saving...", 0)


            ' In VB the declared size is an upper bound, so the array has one more slot than there
            ' are data columns; that last slot is never filled.
            Dim strInputs(.Cols.Count - .Cols.Fixed) As String

            Dim nRowIndex As Integer = .Rows.Fixed
            ' The total is fixed before the loop while rows are being removed, so the progress
            ' value rises steadily: with 4 rows, the second row processed gives 2 * 100 \ 4 = 50.
            Dim nRows As Integer = .Rows.Count - .Rows.Fixed
            Dim objRow As Row
            Dim objPlayers As CPlayers = m_objTPP.TPPEngine.Players
            Dim objTournamentPlayers As CTournamentPlayers = m_objTPP.Tournament.Players
            Dim objImport As New CImport(m_objTPP, m_objIE, GetDuplicateMethod())

            Try
                ' nRowIndex only moves forward when a row is kept. When a row is removed, the next
                ' row shifts up into the same index.
                Do While nRowIndex < .Rows.Count
                    objRow = .Rows(nRowIndex)
                    If Me.RowDirty(nRowIndex) Then
                        Dim nCol As Integer
                        For nCol = .Cols.Fixed To .Cols.Count - 1
                            ' Cell values are turned into text in field order; an empty cell
                            ' becomes an empty string.
                            strInputs(nCol - .Cols.Fixed) = Convert.ToString(.Item(nRowIndex, nCol))
                        Next

                        Dim objStatus As ImportLine.ImportLineStatus = objImport.ImportDataLine(strInputs, m_objFields, objTournamentPlayers, objPlayers, False, True, Nothing)


                        Select Case objStatus

                            Case ImportLine.ImportLineStatus.OK
                                ' Rows that imported are removed, so pressing Apply again will not
                                ' import them twice.
                                .RemoveItem(nRowIndex)
                                nSaved += 1
                            Case ImportLine.ImportLineStatus.Exists
                                nExists += 1
                                objRow.Style = m_objCellStyleExists
                                nRowIndex += 1
                            Case ImportLine.ImportLineStatus.Error
                                nErrors += 1
                                objRow.Style = m_objCellStyleError
                                nRowIndex += 1
                            Case ImportLine.ImportLineStatus.ResolutionNeeded, ImportLine.ImportLineStatus.Skip, ImportLine.ImportLineStatus.Abort
                                nErrors += 1
                                objRow.Style = m_objCellStyleError
                                nRowIndex += 1
                        End Select
                    Else
                        ' Clean rows are removed too, so after a save only the failed rows are
                        ' left in their colours.
                        .RemoveItem(nRowIndex)
                    End If
                    nRow += 1
                    m_objTPP.SetProgressBar("Saving...", (nRow * 100) \ nRows)
                Loop

                ' The duplicate method is saved only after the loop finishes without an exception.
                TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.PlayerImportMethod) = GetDuplicateMethod.ToString

                MessageBox.Show(ImportLine.NotificationMessage(nSaved, nExists, nErrors, Nothing), m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Return Not (nExists <> 0 OrElse nErrors <> 0)

            Catch ex As Exception
                ' The exception is wrapped and thrown again, and the Finally block still restores
                ' the grid and the host.
                Throw New Exception(ex.Message, ex)
            Finally
                .Redraw = True

                m_objTPP.SetProgressBar(Nothing, 0)


                SetWaitCursor(False)

                m_objTPP.Host.SetupTournamentDisplay()

                ' Once every row has been removed, for example when all the dirty rows saved and
                ' the blank rows were discarded, 312 fresh blank rows are added.
                If .Rows.Count = .Rows.Fixed Then
                    LoadBlankRows(mc_nBlankRowsDefault)
                End If
                m_bLoading = False
            End Try
        End With
    End Function

    ''' <summary>
    ''' OK and Apply are enabled only while at least one row is dirty.
    ''' </summary>
    Private Sub EnableSave()
        Dim bDirty As Boolean = IsDirty()
        cmdOK.Enabled = bDirty
        cmdApply.Enabled = bDirty
    End Sub

#Region "Buttons"
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        ' Changing the format rebuilds the grid, so any unsaved rows are offered for saving first;
        ' if the user cancels, the dialog is not shown.
        If PromptChanges() Then
            Dim objForm As frmCustomInputFormat = New frmCustomInputFormat(m_objTPP, m_objIE)
            If Forms.SetupModalDialog(objForm, True, Me) = DialogResult.OK Then
                m_objFields = m_objIE.PlayerImportExportFieldsCustomInput
                SetupGrid()
            End If
        End If
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        With Me.grdInput
            ' With more than one data row, the current row is removed. With only one, that row is
            ' reset to a blank row, so the grid always keeps at least one data row.
            If .Rows.Count > .Rows.Fixed + 1 Then
                If .Row >= .Rows.Fixed Then
                    .RemoveItem(.Row)
                    SetCounts()
                End If
            ElseIf .Row = .Rows.Fixed Then
                ' Last row, don't delete-- instead clear out
                m_bLoading = True
                .Rows.Count = .Rows.Fixed
                AddRow()
                m_bLoading = False
            End If
        End With
    End Sub

    Private Sub cndAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cndAdd.Click
        AddRow()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Save() Then
            Me.Close()
        End If
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Save()
    End Sub

    Private Sub frmCustomInput_Closing(ByVal sender As Object, _
        ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = Not PromptChanges()
    End Sub

    Private Sub txtEmptyAdd_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmptyAdd.TextChanged
        ' The add button is enabled only while the count box has text.
        Me.cmdEmptyAdd.Enabled = Not (Me.txtEmptyAdd.Text Is Nothing OrElse Me.txtEmptyAdd.Text.Length <= 0)
    End Sub

    Private Sub cmdEmptyAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEmptyAdd.Click
        LoadBlankRows(Convert.ToInt32(Me.txtEmptyAdd.Text))
    End Sub


#End Region

#Region "Grid Events"
    Private Sub grdInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdinput.KeyDown
        With Me.grdInput
            Select Case e.KeyCode
                ' Return with no editor open appends a new row at the bottom, wherever the cursor
                ' is.
                Case Keys.Return
                    If .Editor Is Nothing Then
                        AddRow()
                    Else
                        e.Handled = True
                        .Select(.Row + 1, .Cols.Fixed)
                    End If
                Case Keys.Delete, Keys.Back
                    .Item(.Row, .Col) = Nothing
            End Select
        End With
    End Sub

    Private Sub grdInput_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdinput.ValidateEdit
        If Not grdInput.Editor Is Nothing Then
            ' Column index minus one gives the field index, because column 0 is the row-number
            ' column.
            Dim objField As PlayerImportExportField = CType(m_objFields(e.Col - 1), PlayerImportExportField)
            Dim strOld As String
            Dim strText As String = grdInput.Editor.Text
            strOld = Convert.ToString(grdInput.Item(e.Row, e.Col))

            Select Case objField.PropertyName
                Case "HandicapIndex9Hole", "HandicapIndex", "CourseHandicap"
                    ' An empty handicap is accepted. Non-empty text that fails validation cancels
                    ' the edit, so the editor stays open on that cell.
                    If Not (strText Is Nothing OrElse strText.Length <= 0) Then
                        e.Cancel = Not General.HandicapIndexValid(strText)
                    End If
            End Select

            ' A row becomes dirty only when the committed text differs from the stored value, so
            ' just moving through cells does not mark it.
            If Not e.Cancel AndAlso String.Compare(strText, strOld) <> 0 Then
                RowDirty(e.Row) = True
            End If

            EnableSave()
        End If
    End Sub

    Private Sub grdInput_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdinput.SetupEditor
        Dim objColumn As Column = grdInput.Cols(e.Col)

        With objColumn
            ' For plain text columns, all the text is selected, so typing replaces the old value.
            If .DataMap Is Nothing AndAlso Not .DataType Is GetType(DateTime) Then
                Dim objTextBox As TextBox = CType(grdInput.Editor, TextBox)
                objTextBox.SelectionStart = 0
                If Not (objTextBox.Text Is Nothing) Then
                    objTextBox.SelectionLength = objTextBox.Text.Length
                End If
            End If
        End With
    End Sub

    Private Sub grdInput_AfterScroll(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdinput.AfterScroll
        ' Keeps the separate date editor over its cell while the grid scrolls.
        If m_objEditor.Visible Then
            m_objEditor.UpdatePosition()
        End If
    End Sub

    Private Sub grdInput_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdinput.StartEdit
        With Me.grdInput.Cols(e.Col)
            ' Date columns open the custom editor, and the built-in editor is cancelled.
            If .DataType Is GetType(Date) Then
                m_objEditor.StartEditing(e.Row, e.Col)
                e.Cancel = True
            End If
        End With
    End Sub

    Private Sub grdinput_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdinput.KeyPress
        ' In a date column, the typed character is passed to the date editor through
        ' SetPendingKey.
        If Me.grdInput.Cols(Me.grdInput.Col).DataType Is GetType(DateTime) Then
            m_objEditor.SetPendingKey(e.KeyChar)
        End If
    End Sub

    Private Sub m_objEditor_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objEditor.ValueChanged
        Me.RowDirty(m_objEditor.Row) = True
        EnableSave()
    End Sub

    Private Sub frmCustomInput_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The Static flag limits this to the first activation, so coming back from a dialog does
        ' not restart editing.
        Static bActivated As Boolean
        If Not bActivated Then
            bActivated = True
            Me.grdInput.Focus()
            StartEditing()
        End If
    End Sub

    Private Sub grdInput_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdinput.AfterRowColChange
        ' Each cell move opens the editor right away, so input can run on from cell to cell.
        If Not m_bLoading Then
            StartEditing()
        End If
    End Sub

    Private Sub grdInput_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdinput.KeyDownEdit
        With Me.grdInput
            Select Case e.KeyCode
                ' Tab ends the edit and sends Tab or Shift+Tab to the grid again, so KeyActionTab
                ' moves to the next or previous cell.
                Case Keys.Tab
                    .FinishEditing()

                    e.Handled = True

                    If (e.Modifiers And Keys.Shift) > 0 Then
                        SendKeys.SendWait("+{TAB}")
                    Else
                        SendKeys.SendWait("{TAB}")
                    End If
                ' Return moves to the first data column of the next row, or appends a row when the
                ' cursor is on the last one.
                Case Keys.Return
                    e.Handled = True

                    If (.Row + 1) < .Rows.Count Then
                        .Select(.Row + 1, .Cols.Fixed)
                    Else
                        AddRow()
                    End If

            End Select
        End With
    End Sub


#End Region


End Class
