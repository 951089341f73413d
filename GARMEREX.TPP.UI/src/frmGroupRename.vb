' A base form for renaming items in a grid with three columns: old name, editable new name and a
' hidden integer ID. Derived classes fill the rows in PopulateGrid and write them in Save.
' SetupForm runs from the constructor with the loading flag raised, builds the columns, populates
' the grid and opens the first new-name cell for editing. ValidateEdit records real edits in the
' changes flag, and closing by any route asks whether to save while that flag is set. The main
' form's menu is switched off while rows are loaded and switched back on when the form closes.
Imports C1.Win.C1FlexGrid

Public Class frmGroupRename
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm()
    End Sub

#End Region

    ''' <summary>
    ''' Values are column indexes; column 0 is also the grid's one fixed column, so old names sit in
    ''' the header column and only NewName accepts edits.
    ''' </summary>
    Protected Enum GARMEREXGridColumns
        OldName = 0
        NewName = 1
        ID = 2
    End Enum

    ''' <summary>
    ''' Set by ValidateEdit and read by PromptChanges; in this class it is cleared only at the end
    ''' of SetupForm, so derived classes reset it through Changes.
    ''' </summary>
    Private m_bChanges As Boolean
    ''' <summary>
    ''' Raised during SetupForm so RowColChange events fired while populating do not open editors.
    ''' </summary>
    Private m_bLoading As Boolean
    Private mc_nCols As Integer = 3

    Protected Property Loading() As Boolean
        Get
            Return m_bLoading
        End Get
        Set(ByVal Value As Boolean)
            m_bLoading = Value
        End Set
    End Property
    ''' <summary>
    ''' Row 0 is the fixed header, so with Fixed = 1 and Count = 4 only rows 1 to 3 can start
    ''' editing.
    ''' </summary>
    Private Sub StartEditing()
        If Not m_bLoading Then
            With grdRename
                If .Col = 1 Then
                    If .Row >= .Rows.Fixed And .Row < .Rows.Count Then
                        .StartEditing(.Row, 1)
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' With only the header row (Count 1, Fixed 1) this returns False.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        Return (grdRename.Rows.Count > grdRename.Rows.Fixed)
    End Function

    Protected Overridable Sub PopulateGrid()
        ' override in derived classes
    End Sub

    ''' <summary>
    ''' Without an override this returns False, the default Boolean, so OK never closes the form and
    ''' answering Yes to the save prompt keeps it open.
    ''' </summary>
    Protected Overridable Function Save() As Boolean
        ' override in derived classes
    End Function

    Protected Property Changes() As Boolean
        Get
            Return m_bChanges
        End Get
        Set(ByVal Value As Boolean)
            m_bChanges = Value
        End Set
    End Property


    Private Sub SetupForm()
        m_bLoading = True
        modGenericFunctions.SetWaitCursor(True)

        SetupGrid()
        PopulateGrid()

        ' set the focus, entering the first grid cell to edit
        grdRename.Focus()
        ' Rows.Fixed is the index of the first data row.
        If grdRename.Rows.Count > grdRename.Rows.Fixed Then
            grdRename.StartEditing(grdRename.Rows.Fixed, 1)
        End If

        m_bChanges = False
        modGenericFunctions.SetWaitCursor(False)
        If Me.LoadedOK Then
            ' Passes False for all four flags only when rows loaded; Closed always passes True for
            ' all four.
            modGlobals.g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
        End If
        m_bLoading = False
    End Sub

    Private Sub SetupGrid()
        With grdRename
            .Redraw = False
            .ExtendLastCol = True
            .SelectionMode = SelectionModeEnum.Cell
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.Free
            .HighLight = HighLightEnum.WithFocus

            .Rows.Fixed = 1
            .Rows.Count = 1
            .Cols.Count = mc_nCols
            .Cols.Fixed = 1

            Dim objCol As Column

            objCol = .Cols(GARMEREXGridColumns.ID)
            objCol.Visible = False
            objCol.DataType = GetType(Integer)
            objCol = Nothing

            objCol = .Cols(GARMEREXGridColumns.OldName)
            objCol.DataType = GetType(String)
            objCol.Caption = "Name"
            ' Old names take half the grid width; SizeOneColumn sizes the new-name column here and
            ' on every resize.
            objCol.Width = grdRename.Width \ 2
            objCol.Style.WordWrap = True
            objCol = Nothing

            objCol = .Cols(GARMEREXGridColumns.NewName)
            objCol.DataType = GetType(String)
            objCol.Caption = "New Name"
            objCol.Style.WordWrap = True
            objCol = Nothing

            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdRename, GARMEREXGridColumns.NewName)

            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' True lets the form close; on Yes the result of Save decides, so a failed save keeps the form
    ''' open.
    ''' </summary>
    Private Function PromptChanges() As Boolean
        If m_bChanges Then
            Select Case MessageBox.Show("Would you like to save your changes?", "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Warning)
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

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' Disabling the buttons blocks repeat clicks while Save runs; Finally turns them back
            ' on even if Save throws.
            pnlButtons.Enabled = False
            If Save() Then
                ' Close raises Closing, so if Save left Changes set the user is asked again.
                Me.Close()
            End If
        Catch ex As Exception
            Throw ex
        Finally
            pnlButtons.Enabled = True
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmTeamGroupRename_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        e.Cancel = Not PromptChanges()
    End Sub

    Private Sub grdRename_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdRename.BeforeEdit
        ' Any edit outside the new-name column is refused.
        e.Cancel = (e.Col <> GARMEREXGridColumns.NewName)
    End Sub

    Private Sub grdRename_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdRename.RowColChange
        StartEditing()
    End Sub

    Private Sub grdRename_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdRename.ValidateEdit
        Dim szValue As String

        With grdRename
            ' An empty cell counts as "", so opening and leaving an empty cell without typing
            ' marks nothing.
            If .Item(e.Row, e.Col) Is Nothing Then
                szValue = ""
            Else
                szValue = .Item(e.Row, e.Col).ToString
            End If
            ' String.Compare here is case-sensitive, so changing only letter case also counts as a
            ' change.
            If String.Compare(.Editor.Text, szValue) <> 0 Then
                m_bChanges = True
            End If
        End With
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        ' Apply ignores the result and keeps the form open.
        Save()
    End Sub

    Private Sub grdRename_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdRename.Enter
    End Sub

    Private Sub grdRename_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdRename.Resize
        GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdRename, GARMEREXGridColumns.NewName)
    End Sub

    Private Sub frmGroupRename_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        modGlobals.g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub
End Class
