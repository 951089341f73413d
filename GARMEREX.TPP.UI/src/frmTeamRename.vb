' Lets the user rename the teams of one team group at a time in an editable grid. SetupForm loads
' and sorts the groups, builds the grid and fills the combo. Selecting the first group fires the
' combo handler, which calls PopulateGrid to list each team's members, current name and hidden ID.
' Edits go only into the New Name column and set m_bChanges, which PromptChanges checks before the
' group is switched or the form closes. Save rejects the whole batch if a new name clashes with
' another row's resulting name; otherwise it renames and updates each changed team.
Option Explicit On
Option Strict On

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities

Partial Public Class frmTeamRename
    Inherits frmTemplateButtonsOnBottom

    ''' <summary>
    ''' All team groups shown in the combo, looked up by the ID string stored as each item's value.
    ''' </summary>
    Private m_objTeamGroups As BusinessLayer.CTeamGroups
    ''' <summary>
    ''' Group whose teams are in the grid; Nothing until the first selection, so the combo handler
    ''' then populates without comparing IDs.
    ''' </summary>
    Private m_objTeamGroup As BusinessLayer.CTeamGroup
    ''' <summary>
    ''' Teams of the current group; Save finds each team here by the ID in the hidden column, not by
    ''' row position, so sorting the grid is harmless.
    ''' </summary>
    Private m_objTeams As BusinessLayer.CTeams
    ''' <summary>
    ''' True while PopulateGrid rewrites rows, so the RowColChange events it causes do not open an
    ''' editor.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Set by ValidateEdit when a cell's text changes; cleared after loading a group and after a
    ''' successful save.
    ''' </summary>
    Private m_bChanges As Boolean
    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members, since the grid's column count is set
    ''' from it.
    ''' </summary>
    Private mc_nCols As Integer = 4

    ''' <summary>
    ''' Member values are the grid column indexes 0 to 3. Elsewhere the literals 1, 2 and 3 stand
    ''' for OldName, NewName and ID, so reordering members means changing those literals too.
    ''' </summary>
    Protected Enum GARMEREXGridColumns
        Detail
        OldName
        NewName
        ID
    End Enum

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.SetupForm()

    End Sub

    ''' <summary>
    ''' Opens the editor as soon as the cursor lands on the New Name column of a data row, so typing
    ''' starts without a double-click.
    ''' </summary>
    Private Sub StartEditing()

        If Not m_bLoading Then
            With Me.grdRename
                If .Col = 2 Then
                    If .Row >= .Rows.Fixed And .Row < .Rows.Count Then
                        .StartEditing(.Row, 2)
                    End If
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' True when at least one team group was loaded into the combo.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        Return (Me.cboTeamGroup.Items.Count > 0)
    End Function

    Protected Property Changes() As Boolean
        Get
            Return m_bChanges
        End Get
        Set(ByVal Value As Boolean)
            m_bChanges = Value
        End Set
    End Property

    ''' <summary>
    ''' The grid must be set up before SelectedIndex is set to 0, because that assignment fires the
    ''' combo handler that fills the grid. Main menu items are disabled only when a group was
    ''' loaded; the Closed handler re-enables them.
    ''' </summary>
    Private Sub SetupForm()

        SetWaitCursor(True)

        m_objTeamGroups = g_objTournament.TeamGroups()
        m_objTeamGroups.Sort(New BusinessLayer.CTeamGroupSort())

        SetupGrid()

        Dim objTeamGroup As BusinessLayer.CTeamGroup
        With Me.cboTeamGroup
            For Each objTeamGroup In m_objTeamGroups
                .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString)
            Next
            If .Items.Count > 0 Then
                .SelectedIndex = 0
            End If
        End With

        m_bChanges = False
        SetWaitCursor(False)

        If LoadedOK() Then
            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
        End If

    End Sub

    ''' <summary>
    ''' Validates all rows first and writes nothing if any duplicate is found. Returns False after
    ''' warning the user, True after every changed team is updated.
    ''' </summary>
    Private Function Save() As Boolean

        Dim CANCEL_TEXT As String = "Saving..."
        Dim bSuccess As Boolean = True
        Dim nIndex1 As Integer, nIndex2 As Integer, nIndex3 As Integer
        Dim objTeam As BusinessLayer.CTeam

        Try

            Dim sNewName1 As String
            Dim sNewName2 As String
            Dim nCol2 As Integer

            Me.pnlButtons.Enabled = False

            With Me.grdRename
                nIndex2 = .Rows.Count - 1
                ' Example: row A is old Eagles, new Hawks, and row B is old Hawks with a blank new
                ' name. B's resulting name is Hawks, so A fails. If B's new name were Owls, both
                ' would pass.
                For nIndex1 = .Rows.Fixed To nIndex2
                    sNewName1 = Convert.ToString(.Item(nIndex1, 2))
                    If Not sNewName1 Is Nothing AndAlso sNewName1.Trim().Length > 0 Then
                        ' Despite its name, nCol2 walks the other rows, not columns; a row is
                        ' never compared with itself, so re-entering a team's own old name passes.
                        For nCol2 = .Rows.Fixed To nIndex2
                            If nCol2 <> nIndex1 Then
                                sNewName2 = Convert.ToString(.Item(nCol2, 2))
                                ' A row with no new name keeps its old name, so that name is what
                                ' the other rows are compared with.
                                If sNewName2 Is Nothing OrElse sNewName2.Trim.Length = 0 Then
                                    sNewName2 = Convert.ToString(.Item(nCol2, 1))
                                End If
                                ' Trimmed and case-insensitive, so "hawks " clashes with "Hawks".
                                If String.Compare(sNewName1.Trim(), sNewName2.Trim(), True) = 0 Then
                                    bSuccess = False
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                    If Not bSuccess Then
                        Exit For
                    End If
                Next

                If bSuccess Then

                    SetWaitCursor(True)
                    SetProgressBar(CANCEL_TEXT, 0)

                    ' Second pass runs only after every row passed the duplicate check.
                    For nIndex1 = .Rows.Fixed To nIndex2
                        sNewName1 = CStr(.Item(nIndex1, 2))
                        If Not sNewName1 Is Nothing AndAlso sNewName1.Trim.Length > 0 Then
                            sNewName1 = sNewName1.Trim()
                            nIndex3 = Integer.Parse(.Item(nIndex1, 3).ToString())
                            objTeam = m_objTeams.Find(nIndex3)
                            ' This compare is case-sensitive, so a change of letter case alone is
                            ' still saved.
                            If String.Compare(objTeam.Name, sNewName1) <> 0 Then
                                ' Receives the whole team collection and the target name before
                                ' this team is renamed and updated.
                                SetTemporaryTeamNameIfNeeded(m_objTeams, sNewName1, objTeam)
                                objTeam.Name = sNewName1
                                objTeam.Update(True)
                                .Item(nIndex1, 1) = objTeam.Name
                            End If
                        End If
                        ' The New Name cell is cleared on every row, changed or not, so the grid
                        ' is left showing only current names.
                        .Item(nIndex1, 2) = Nothing
                        ' With one fixed row, nIndex2 equals the team count. For 4 teams the bar
                        ' reads 25, 50, 75, 100. With no teams the loop never runs, so there is no
                        ' division by zero.
                        SetProgressBar(CANCEL_TEXT, CInt(nIndex1 * 100 / nIndex2))
                    Next
                    m_bChanges = False

                    Return True

                Else
                    MessageBox.Show("Each team must have an unique name.  Please modify the duplicate names and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If

            End With

        Catch Exc As Exception
            Throw Exc
        Finally
            Me.pnlButtons.Enabled = True
            ' The wait cursor and progress bar are set only when validation passed, so they are
            ' reset only then.
            If bSuccess Then
                SetProgressBar(Nothing, 0)
                SetWaitCursor(False)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the grid from m_objTeamGroup, which the caller must set first, and leaves the
    ''' change flag cleared.
    ''' </summary>
    Private Function PopulateGrid() As Boolean

        Dim nTeams As Integer
        Dim nRowIndex As Integer
        Dim nIndex As Integer
        Dim bSuccess As Boolean
        Dim objTeam As BusinessLayer.CTeam

        m_bLoading = True
        m_objTeams = m_objTeamGroup.Teams()

        nTeams = m_objTeams.Count()

        With Me.grdRename
            .Redraw = False
            ' Shrinking to the fixed row first discards every previous group's cells before the
            ' new rows are added.
            .Rows.Count = .Rows.Fixed
            .Rows.Count = .Rows.Fixed + nTeams

            For nIndex = 0 To nTeams - 1
                ' The offset of 1 relies on SetupGrid making exactly one fixed row.
                nRowIndex = nIndex + 1
                objTeam = m_objTeams(nIndex)
                .Item(nRowIndex, GARMEREXGridColumns.ID) = objTeam.TeamID.ToString()
                .Item(nRowIndex, GARMEREXGridColumns.Detail) = objTeam.TeamDisplay(BusinessLayer.CTeam.DisplayOptions.FullName, " / ")
                .Item(nRowIndex, GARMEREXGridColumns.OldName) = objTeam.Name
                .Item(nRowIndex, GARMEREXGridColumns.NewName) = Nothing
            Next
            .AutoSizeRows()
            .Redraw = True
        End With

        m_bChanges = False

        m_bLoading = False

    End Function

    Private Sub SetupGrid()

        With Me.grdRename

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
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus

            ' One header row. The first two columns, members and old name, are fixed, so they stay
            ' in view and are not editable through the normal cursor.
            .Rows.Fixed = 1
            .Rows.Count = 1
            .Cols.Count = mc_nCols
            .Cols.Fixed = 2

            With .Cols(GARMEREXGridColumns.ID)
                .Visible = False
                .DataType = GetType(Integer)
            End With

            With .Cols(GARMEREXGridColumns.OldName)
                .DataType = GetType(String)
                .Caption = "Name"
                .Width = 120
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.NewName)
                .DataType = GetType(String)
                .Caption = "New Name"
                .Width = 120
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Detail)
                .DataType = GetType(String)
                .Caption = "Team Members"
                .Style.WordWrap = True
            End With

            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdRename, GARMEREXGridColumns.Detail)

            .Redraw = True

        End With

    End Sub

    ''' <summary>
    ''' Returns True when the caller may go ahead: no changes, the user chose No to discard them, or
    ''' Save succeeded. Returns False on Cancel or when Save found duplicates.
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

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Save() Then
            Me.Close()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmTeamGroupRename_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Also runs after OK, but a successful Save has already cleared the flag, so no prompt
        ' appears.
        e.Cancel = Not PromptChanges()
    End Sub

    Private Sub grdRename_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdRename.BeforeEdit
        ' Only the New Name column accepts edits, even though editing is allowed grid-wide.
        e.Cancel = (e.Col <> 2)
    End Sub

    Private Sub grdRename_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdRename.RowColChange
        StartEditing()
    End Sub

    ''' <summary>
    ''' An empty cell counts as "", so opening and leaving a blank cell without typing does not mark
    ''' changes. The flag is only ever set here, never cleared.
    ''' </summary>
    Private Sub grdRename_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdRename.ValidateEdit
        Dim sNewName As String
        With Me.grdRename
            If .Item(e.Row, e.Col) Is Nothing Then
                sNewName = ""
            Else
                sNewName = .Item(e.Row, e.Col).ToString
            End If

            If String.Compare(.Editor.Text, sNewName) <> 0 Then
                m_bChanges = True
            End If
        End With
    End Sub

    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged

        Dim objTeamGroup As BusinessLayer.CTeamGroup

        If Me.cboTeamGroup.SelectedIndex >= 0 Then
            ' The combo value is the group ID string stored by SetupForm.
            objTeamGroup = m_objTeamGroups.Find(Integer.Parse(Me.cboTeamGroup.Value))
            If m_objTeamGroup Is Nothing OrElse objTeamGroup.TeamGroupID <> m_objTeamGroup.TeamGroupID Then
                If PromptChanges() Then
                    m_objTeamGroup = objTeamGroup
                    PopulateGrid()
                ElseIf Not m_objTeamGroup Is Nothing Then
                    ' Puts the combo back on the current group. The re-fired handler sees the same
                    ' ID and does nothing, so the user is not prompted twice.
                    Me.cboTeamGroup.Value = m_objTeamGroup.TeamGroupID.ToString()
                End If
            End If
        End If

    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        ' Saves without closing; on duplicates the form stays as it is and the warning has already
        ' been shown.
        Save()
    End Sub

    Private Sub grdRename_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdRename.Enter
    End Sub

    Private Sub grdRename_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdRename.Resize
        ' Refits the members column whenever the grid changes size.
        GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdRename, GARMEREXGridColumns.Detail)
    End Sub

    Private Sub frmTeamRename_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        ' Restores the main menu items disabled in SetupForm.
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)

    End Sub

    Private Sub cboRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
