' Shows a grid of players, one row each, with two tick-box columns whose captions the caller
' supplies, and keeps running counts of ticked boxes in labels beside the grid. SetupForm runs
' first: it resets the count labels and rebuilds the grid columns. PopulateRow then fills rows and
' adjusts the counts, while the bulk buttons and cell edits recount a whole column through
' SetCount. Edits and bulk changes set a shared dirty flag that PromptChanges checks when the user
' cancels or the form closes. The overridable Save's result decides whether OK, a Yes answer to
' the prompt, or a close goes ahead.
Option Strict On
Option Explicit On 

Imports System.ComponentModel

Public Class frmPlayerSetItem
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Declarations "
    ''' <summary>
    ''' Member order gives the grid column indexes 0 to 5, which every Item and Cols lookup reaches
    ''' through CInt; reordering members moves data between columns.
    ''' </summary>
    Protected Enum GARMEREXGridColumns
        PlayerID
        Name
        OptionalInfo
        GARMEREXNumber
        Item1
        Item2
    End Enum

    ''' <summary>
    ''' Kept from SetupForm so that grdInfo_Resize picks the same column to size as SetupGrid did.
    ''' </summary>
    Private m_bShowOptional As Boolean
    ''' <summary>
    ''' Dirty flag, set by cell edits and SetAll and read by PromptChanges; cmdCancel_Click clears
    ''' it so the Closing handler does not prompt a second time.
    ''' </summary>
    Private m_bChanges As Boolean
    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members, or SetupGrid indexes a column that
    ''' does not exist.
    ''' </summary>
    Private mc_nCols As Integer = 6
#End Region

#Region " Constructor "
    ''' <summary>
    ''' Runs no SetupForm, so the count labels and grid columns stay as the designer left them until
    ''' SetupForm is called.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal szItem1Caption As String, ByVal szItem2Caption As String, ByVal bShowGARMEREX As Boolean, ByVal bShowOptional As Boolean, Optional ByVal szOptionalCaption As String = Nothing)

        '---------------------------------------------------------------------
        ' Description:  Constructor for frmPlayerSetItem.
        '---------------------------------------------------------------------
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' SetupForm is what sets the count labels to "0" that PopulateRow later parses as
        ' integers.
        SetupForm(szItem1Caption, szItem2Caption, bShowGARMEREX, bShowOptional, szOptionalCaption)
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' Lets code outside the form read or reset the dirty flag that drives the save prompt.
    ''' </summary>
    Public Property Changes() As Boolean
        Get
            Return m_bChanges
        End Get
        Set(ByVal Value As Boolean)
            m_bChanges = Value
        End Set
    End Property

#End Region

#Region " Methods "
    Public Overridable Sub SetupForm(ByVal szItem1Caption As String, ByVal szItem2Caption As String, ByVal bShowGARMEREX As Boolean, ByVal bShowOptional As Boolean, Optional ByVal szOptionalCaption As String = Nothing)
        ' Wait cursor is on only while the labels and grid are rebuilt.
        modGenericFunctions.SetWaitCursor(True)
        ' Counts restart at zero because SetupGrid removes every data row.
        lblCountValue1.Text = "0"
        lblCountValue2.Text = "0"
        ' Stored before SetupGrid so that a resize raised during setup already sizes the right
        ' column.
        m_bShowOptional = bShowOptional
        SetupGrid(szItem1Caption, szItem2Caption, bShowGARMEREX, bShowOptional, szOptionalCaption)
        cmdAddItem1.Text = szItem1Caption
        cmdRemoveItem1.Text = szItem1Caption
        cmdAddItem2.Text = szItem2Caption
        cmdRemoveItem2.Text = szItem2Caption
        'value labels for the counts
        lblCountLabel1.Text = String.Format("{0}:", szItem1Caption)
        lblCountLabel2.Text = String.Format("{0}:", szItem2Caption)
        modGenericFunctions.SetWaitCursor(False)
    End Sub
    
    Protected Sub SetupGrid(ByVal szItem1Caption As String, ByVal szItem2Caption As String, ByVal bShowGARMEREX As Boolean, ByVal bShowOptional As Boolean, Optional ByVal szOptionalCaption As String = Nothing)
        '---------------------------------------------------------------------
        ' Description: Sets up the player grid.
        '---------------------------------------------------------------------
        With grdInfo
            ' Redraw stays off while the columns change and is turned back on at the end, so the
            ' grid repaints once.
            .Redraw = False
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowEditing = True
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Columns
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus
            With .Styles.Focus
                .BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
                .ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)
            End With

            ' One row, and that row fixed, leaves only the header and drops all earlier data rows.
            .Rows.Count = 1
            .Rows.Fixed = 1
            .Cols.Count = mc_nCols
            ' No fixed columns means there is no row-header column, so the enum indexes are the
            ' visible column positions.
            .Cols.Fixed = 0
            'Column 0 - ID
            With .Cols(CInt(GARMEREXGridColumns.PlayerID))
                .DataType = GetType(Integer)
                ' PlayerID is kept in the grid only as data for each row and is never shown.
                .Visible = False
            End With
            'Column 2 - Optional Info
            With .Cols(CInt(GARMEREXGridColumns.OptionalInfo))
                If bShowOptional Then
                    .DataType = GetType(String)
                    .Caption = szOptionalCaption
                    .Style.WordWrap = True
                Else
                    .Visible = False
                End If
            End With
            'Column 3 - GARMEREX Number
            With .Cols(CInt(GARMEREXGridColumns.GARMEREXNumber))
                If bShowGARMEREX Then
                    .Width = 90
                    .Caption = "GARMEREX Number"
                    .DataType = GetType(Integer)
                Else
                    .Visible = False
                End If
            End With
            'Column 4 - Item 1
            With .Cols(CInt(GARMEREXGridColumns.Item1))
                .DataType = GetType(Boolean)
                .Caption = szItem1Caption
                .Width = 40
            End With
            'Column 5 - Item 2
            With .Cols(CInt(GARMEREXGridColumns.Item2))
                .DataType = GetType(Boolean)
                .Caption = szItem2Caption
                .Width = 40
            End With
            'Column 1 - Name
            With .Cols(CInt(GARMEREXGridColumns.Name))
                .DataType = GetType(String)
                .Caption = "Name"
                ' Name gets a fixed 200 width only when the optional column takes the remaining
                ' space; otherwise Name is the column passed to SizeOneColumn below.
                If bShowOptional Then .Width = 200
                .Style.WordWrap = True
            End With

            ' The same choice of column is repeated in grdInfo_Resize, so both places keep the
            ' same rule.
            If bShowOptional Then
                GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdInfo, CInt(GARMEREXGridColumns.OptionalInfo))
            Else
                GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdInfo, CInt(GARMEREXGridColumns.Name))
            End If
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Overwrites an existing data row, nRow, and keeps the count labels in step. The row's old
    ''' tick values are subtracted and the new ones added. Example: count1 is 3, the row had Item1
    ''' True and bItem1 is False, so 3 - 1 = 2 and nothing is added back, leaving 2. An empty cell
    ''' converts to False, so a new row subtracts nothing.
    ''' </summary>
    Protected Sub PopulateRow(ByVal nRow As Integer, ByVal nID As Integer, ByVal szName As String, ByVal nGARMEREX As Integer, ByVal bItem1 As Boolean, ByVal bItem2 As Boolean, Optional ByVal szOptional As String = Nothing)
        '---------------------------------------------------------------------
        ' Description: Populates local grid.
        '---------------------------------------------------------------------
        Dim nCount1 As Integer = Convert.ToInt32(lblCountValue1.Text)
        Dim nCount2 As Integer = Convert.ToInt32(lblCountValue2.Text)
        'need to subtract counts for current row, since grid will be refreshed
        Dim bOldItem1 As Boolean
        Dim bOldItem2 As Boolean
        With grdInfo
            ' Old values are read before the cells are overwritten; after that they are lost.
            bOldItem1 = Convert.ToBoolean(.Item(nRow, CInt(GARMEREXGridColumns.Item1)))
            bOldItem2 = Convert.ToBoolean(.Item(nRow, CInt(GARMEREXGridColumns.Item2)))
            If bOldItem1 = True Then nCount1 = nCount1 - 1
            If bOldItem2 = True Then nCount2 = nCount2 - 1
            'Column 0 - PlayerID
            .Item(nRow, CInt(GARMEREXGridColumns.PlayerID)) = nID
            'Column 1 - Name
            .Item(nRow, CInt(GARMEREXGridColumns.Name)) = szName
            'Column 3 - GARMEREX
            If nGARMEREX = 0 Then
                ' A GARMEREX number of 0 is shown as a blank cell rather than as 0.
                .Item(nRow, CInt(GARMEREXGridColumns.GARMEREXNumber)) = Nothing
            Else
                .Item(nRow, CInt(GARMEREXGridColumns.GARMEREXNumber)) = nGARMEREX
            End If
            .Item(nRow, CInt(GARMEREXGridColumns.Item1)) = bItem1
            .Item(nRow, CInt(GARMEREXGridColumns.Item2)) = bItem2
            ' szOptional is written even when the column is hidden, so the value stays in the row.
            .Item(nRow, CInt(GARMEREXGridColumns.OptionalInfo)) = szOptional

            ' Total counts data rows only; the fixed header row is left out.
            lblCountValueTotal.Text = (.Rows.Count - .Rows.Fixed).ToString

            If bItem1 = True Then nCount1 = nCount1 + 1
            If bItem2 = True Then nCount2 = nCount2 + 1
            lblCountValue1.Text = nCount1.ToString
            lblCountValue2.Text = nCount2.ToString
        End With
    End Sub

    ''' <summary>
    ''' Writes the same value into every data row of one tick column. It then recounts that column
    ''' from the grid rather than adjusting the label, and marks the form changed.
    ''' </summary>
    Private Sub SetAll(ByVal bSet As Boolean, ByVal nCol As GARMEREXGridColumns)
        '---------------------------------------------------------------------
        ' Description: Sets the given item for all players.
        '---------------------------------------------------------------------
        Dim nRow As Integer
        With grdInfo
            .Redraw = False
            For nRow = .Rows.Fixed To .Rows.Count - 1
                .Item(nRow, nCol) = bSet
            Next
            .Redraw = True
        End With
        ' A full recount is used because earlier cell values are unknown here, so the label cannot
        ' be adjusted by a difference.
        SetCount(nCol)
        m_bChanges = True
    End Sub

    ''' <summary>
    ''' Counts True cells in nCol across the data rows. Any column other than Item1 is written to
    ''' the second label, so only Item1 or Item2 should be passed.
    ''' </summary>
    Private Sub SetCount(ByVal nCol As GARMEREXGridColumns)
        '---------------------------------------------------------------------
        ' Description: Sets the count label.
        '---------------------------------------------------------------------
        Dim nCount As Integer
        With grdInfo
            Dim nRow As Integer
            For nRow = .Rows.Fixed To .Rows.Count - 1
                If Convert.ToBoolean(.Item(nRow, nCol)) Then nCount = nCount + 1
            Next
        End With

        If nCol = GARMEREXGridColumns.Item1 Then
            lblCountValue1.Text = nCount.ToString
        Else
            lblCountValue2.Text = nCount.ToString
        End If
    End Sub

    ''' <summary>
    ''' Its Boolean result decides whether OK closes the form and whether a Yes answer in
    ''' PromptChanges lets the close continue.
    ''' </summary>
    Protected Overridable Function Save() As Boolean
    End Function

    ''' <summary>
    ''' Returns True when the caller may go on, and False to stop. With no changes it returns True
    ''' without asking.
    ''' </summary>
    Protected Function PromptChanges() As Boolean
        '---------------------------------------------------------------------
        ' Description: Check for changes and prompts for save.
        '---------------------------------------------------------------------
        If m_bChanges Then
            Select Case MessageBox.Show("Would you like to save your changes?", "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    ' A failed save returns False, so the form stays open and the edits are kept.
                    Return Save()
                Case DialogResult.No
                    'do nothing, continue on
                    Return True
                Case DialogResult.Cancel
                    ' Cancel stops the close and leaves the dirty flag set.
                    Return False
            End Select
        Else
            'means no changes
            Return True
        End If
    End Function
#End Region

#Region " Event Handlers "
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        '---------------------------------------------------------------------
        ' Description:  Saves changes and closes form.
        '---------------------------------------------------------------------
        If Save() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        '---------------------------------------------------------------------
        ' Description:  Cancels changes.
        '---------------------------------------------------------------------
        If PromptChanges() Then
            ' Cleared after the user has answered, so the Closing handler raised by Close returns
            ' True without asking again.
            m_bChanges = False
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        End If
    End Sub

    Private Sub cmdAddItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddItem1.Click
        SetAll(True, GARMEREXGridColumns.Item1)
    End Sub

    Private Sub cmdAddItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddItem2.Click
        SetAll(True, GARMEREXGridColumns.Item2)
    End Sub

    Private Sub cmdRemoveItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveItem1.Click
        SetAll(False, GARMEREXGridColumns.Item1)
    End Sub

    Private Sub cmdRemoveItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveItem2.Click
        SetAll(False, GARMEREXGridColumns.Item2)
    End Sub

    Private Sub cmdAddBoth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddBoth.Click
        ' Each SetAll call redraws and recounts its own column separately.
        SetAll(True, GARMEREXGridColumns.Item1)
        SetAll(True, GARMEREXGridColumns.Item2)
    End Sub

    Private Sub cmdRemoveBoth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveBoth.Click
        SetAll(False, GARMEREXGridColumns.Item1)
        SetAll(False, GARMEREXGridColumns.Item2)
    End Sub

    Private Sub grdInfo_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdInfo.BeforeEdit
        '---------------------------------------------------------------------
        ' Description: Allow editting of fields appropriate to the row.
        '---------------------------------------------------------------------
        ' Get current column and act accordingly
        Select Case e.Col
            ' Only the two tick columns can be edited; cancelling the rest also means AfterEdit
            ' only sees Item1 or Item2.
            Case CInt(GARMEREXGridColumns.Item1), CInt(GARMEREXGridColumns.Item2)
                'allow selection here
            Case Else
                e.Cancel = True
        End Select
    End Sub

    ''' <summary>
    ''' ChangeEdit and ValidateEdit both set the flag, so an edit marks the form changed even if
    ''' only one of them is raised.
    ''' </summary>
    Private Sub grdInfo_ChangeEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdInfo.ChangeEdit
        '---------------------------------------------------------------------
        ' Description: Something has been edited
        '---------------------------------------------------------------------
        m_bChanges = True
    End Sub

    Private Sub cmdApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        ' The result is ignored and the form stays open, whether the save succeeds or fails.
        Me.Save()
    End Sub

    Private Sub grdInfo_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles grdInfo.Resize
        If m_bShowOptional Then
            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdInfo, CInt(GARMEREXGridColumns.OptionalInfo))
        Else
            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdInfo, CInt(GARMEREXGridColumns.Name))
        End If
    End Sub

    Private Sub grdInfo_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdInfo.ValidateEdit
        m_bChanges = True
    End Sub

    Private Sub grdInfo_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdInfo.AfterEdit
        ' The edited column is always Item1 or Item2 because BeforeEdit cancels the others, and
        ' SetCount's two branches cover those two.
        SetCount(CType(e.Col, GARMEREXGridColumns))
    End Sub

    Private Sub frmPlayerSetItem_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ' Covers closes that skip the buttons, such as the title-bar close. The close is cancelled
        ' when the user picks Cancel or Save returns False.
        e.Cancel = Not PromptChanges()
    End Sub
#End Region

End Class
