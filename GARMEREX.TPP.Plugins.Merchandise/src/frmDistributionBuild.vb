' Lists the prize engine's distributions in a read-only grid and shows the selected one in the
' mdDist editor control, where it can be edited, saved, undone or deleted. The grid drives the
' editor: before the selection moves, PromptChanges settles any pending edits, then
' LoadDistribution refills the editor and SetupScreen resets the buttons. Each row keeps the
' distribution ID in a hidden column. GetDistribution uses that ID to find the object in
' m_objDistList, and Save and DeleteDistribution use it to find the row again. New distributions
' come from frmDistributionAdd and are appended as a row. Closing the form asks about unsaved
' edits in the same way.
Imports System.Text
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.FlexGrid

Public Class frmDistributionBuild

   ' this class lets them build and delete distributions

   Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

   ''' <summary>
   ''' InitializeComponent must run before SetupForm, because SetupForm configures grdDist and
   ''' mdDist.
   ''' </summary>
   Public Sub New(ByVal objTPP As TPPMerchandise)
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()
      SetupForm(objTPP)
   End Sub

#Region " Member Data "

  ''' <summary>
  ''' Values are grid column indexes; with Cols.Fixed at 0, the hidden ID key sits in column 0.
  ''' </summary>
  Private Enum GARMEREXGridColumns
    ID
    Name
    Type
  End Enum

  ' distributions
  Private m_objDistList As CPrizeDistributions

  ' TPP System
  Private m_objTPP As TPPMerchandise

  ' constants
  Private Const mc_nCols As Integer = 3

#End Region

#Region " Screen "

  Private Sub SetupForm(ByVal objTPP As TPPMerchandise)
    SetWaitCursor(True)

    ' save
    m_objTPP = objTPP
    m_objDistList = m_objTPP.TPPPrizeEngine.Distributions

    ' screen
    SetupGrid()

    ' populate
    PopulateGrid()

    SetWaitCursor(False)
  End Sub

  ''' <summary>
  ''' Sizes the grid once, then fills rows in list order. LoadDistribution runs even when the list
  ''' is empty, so the editor gets Nothing and is disabled.
  ''' </summary>
  Private Sub PopulateGrid()
    Dim nRow As Integer
    Dim objDist As CPrizeDistribution

    With grdDist
      ' init
      .Redraw = False
      ' For example, with one fixed row and three distributions, the count becomes 4 and data
      ' fills rows 1 to 3.
      nRow = .Rows.Fixed

      ' size
      .Rows.Count = .Rows.Fixed + m_objDistList.Count

      ' populate
      For Each objDist In m_objDistList
        PopulateGridRow(nRow, objDist)
        nRow = nRow + 1
      Next
      If .Rows.Count > .Rows.Fixed Then .Row = .Rows.Fixed
      LoadDistribution()

      .Redraw = True

    End With
  End Sub

  Private Sub PopulateGridRow(ByVal nRow As Integer, ByVal objDist As CPrizeDistribution)
    With grdDist
      .Item(nRow, GARMEREXGridColumns.ID) = objDist.PrizeDistributionID
      .Item(nRow, GARMEREXGridColumns.Name) = objDist.Name
      ' Shows the type's description text rather than its raw enum value.
      .Item(nRow, GARMEREXGridColumns.Type) = EnumeratedTypeGetDescription(objDist.Type)
    End With
  End Sub

  ''' <summary>
  ''' Makes the grid read-only with whole-row selection, single-column sorting and type-ahead search
  ''' from the top row.
  ''' </summary>
  Private Sub SetupGrid()
    With grdDist
      .Redraw = False

      .ExtendLastCol = True
      .SelectionMode = SelectionModeEnum.Row
      .AutoSearch = AutoSearchEnum.FromTop
      .AllowEditing = False
      .AllowDragging = AllowDraggingEnum.None
      .AllowDrop = False
      .AllowFreezing = AllowFreezingEnum.None
      .AllowMerging = AllowMergingEnum.None
      .AllowResizing = AllowResizingEnum.Columns
      .AllowSorting = AllowSortingEnum.SingleColumn
      .HighLight = HighLightEnum.Always

      ' style
      With .Styles.Focus
        .BackColor = Color.FromKnownColor(KnownColor.Highlight)
        .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
      End With

      ' size
      .Rows.Fixed = 1
      ' Leaves only the header row; PopulateGrid adds the data rows.
      .Rows.Count = 1
      .Cols.Count = frmDistributionBuild.mc_nCols
      .Cols.Fixed = 0

      ' columns
      With .Cols(GARMEREXGridColumns.ID)
        .DataType = GetType(Integer)
        .Visible = False
      End With
      With .Cols(GARMEREXGridColumns.Name)
        .Caption = "Distribution Name"
        .DataType = GetType(String)
      End With
      With .Cols(GARMEREXGridColumns.Type)
        .Caption = "Type"
        .DataType = GetType(String)
        .Width = 80
      End With

      ' Sizes the Name column to the grid; the Resize handler repeats this.
      SizeOneColumn(grdDist, GARMEREXGridColumns.Name)

      .Redraw = True
    End With
  End Sub

  ''' <summary>
  ''' When no data row is selected, objDist is Nothing and the editor is disabled.
  ''' </summary>
  Private Sub LoadDistribution()
    Dim objDist As CPrizeDistribution

    objDist = GetDistribution()
    Me.mdDist.LoadControl(m_objTPP, m_objDistList, objDist)
    Me.mdDist.Enabled = Not objDist Is Nothing
  End Sub

  Private Sub SetupScreen()

    ' OK needs a valid editor with pending changes; Delete needs a selected data row.
    Me.cmdOK.Enabled = Me.mdDist.IsOK AndAlso Me.mdDist.Changes
    Me.cmdDelete.Enabled = grdDist.Row >= grdDist.Rows.Fixed

  End Sub

  ''' <summary>
  ''' True means the caller may go on: there were no edits, the user discarded them, or the save
  ''' succeeded. Clearing Changes on No stops the same edits from being offered again.
  ''' </summary>
  Private Function PromptChanges() As Boolean
    If Me.mdDist.Changes() Then
      Select Case MessageBox.Show("Would you like to save your changes?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        Case DialogResult.Yes
          Return Save()
        Case DialogResult.No
          Me.mdDist.Changes() = False
          Return True
        Case DialogResult.Cancel
          Return False
      End Select
    Else
      Return True
    End If
  End Function

#End Region

#Region " Button Click "

  ''' <summary>
  ''' With no pending change or no data row there is nothing to save, so this returns True. If
  ''' mdDist.Save fails, no Return runs and the function yields False, which makes PromptChanges
  ''' block the move or close.
  ''' </summary>
  Private Function Save() As Boolean
    Dim objDist As CPrizeDistribution
    Dim nRow As Integer

    ' did something change
    If Me.mdDist.Changes AndAlso grdDist.Row >= grdDist.Rows.Fixed Then

      ' save, add or edit
      If Me.mdDist.Save() Then

        ' need ID, find row from grid
        objDist = mdDist.Distribution()
        ' Finds the row by matching the ID as text in the hidden column, searching from the first
        ' data row, then rewrites that row so name and type edits show.
        nRow = grdDist.FindRow(objDist.PrizeDistributionID.ToString, grdDist.Rows.Fixed, GARMEREXGridColumns.ID, False, True, False)
        PopulateGridRow(nRow, objDist)
        grdDist.Row = nRow
        SetupScreen()
        Return True
      End If
    Else
      Return True
    End If

  End Function

  ''' <summary>
  ''' Returns Nothing when only the header is selected. Looking up by the hidden ID keeps this
  ''' correct after the grid is sorted.
  ''' </summary>
  Private Function GetDistribution() As CPrizeDistribution
    Dim nRow As Integer

    nRow = grdDist.Row
    If nRow >= grdDist.Rows.Fixed Then
      Return m_objDistList.Find(Convert.ToInt32(grdDist.Item(nRow, GARMEREXGridColumns.ID)))
    End If
  End Function

  ''' <summary>
  ''' Asks for confirmation by name, removes the distribution from the list by ID, drops its grid
  ''' row, then reloads the editor for the row that is now selected.
  ''' </summary>
  Private Sub DeleteDistribution()
    Dim nRow As Integer
    Dim objDist As CPrizeDistribution
    Dim objText As StringBuilder

    With Me.grdDist
      If .Row >= .Rows.Fixed Then
        objDist = GetDistribution()

        objText = New StringBuilder
        objText.Append("Would you like to delete ")
        objText.Append(objDist.Name)
        objText.Append("?  This will remove the distribution from the system.")
        If MessageBox.Show(objText.ToString(), m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
          nRow = .FindRow(objDist.PrizeDistributionID.ToString(), .Rows.Fixed, GARMEREXGridColumns.ID, False, True, False)

          m_objDistList.Remove(objDist.PrizeDistributionID)
          ' FindRow returns -1 when no row matches.
          If nRow > -1 Then .RemoveItem(nRow)
          LoadDistribution()
        End If
      End If

    End With
  End Sub

#End Region

#Region " Grid "

  Private Sub grdDist_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdDist.Resize
    SizeOneColumn(grdDist, GARMEREXGridColumns.Name)
  End Sub

  Private Sub grdDist_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdDist.RowColChange
    LoadDistribution()
    SetupScreen()
  End Sub

  ''' <summary>
  ''' Cancelling the move, or a failed save, keeps the selection and the editor on the current
  ''' distribution.
  ''' </summary>
  Private Sub grdDist_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdDist.BeforeRowColChange
    e.Cancel = Not PromptChanges()
  End Sub

#End Region

#Region " Owner Drawn Merch Change "

  ''' <summary>
  ''' Each edit in the editor re-evaluates the OK and Delete buttons.
  ''' </summary>
  Private Sub mdDist_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mdDist.Change
    SetupScreen()
  End Sub

#End Region

#Region " Form Buttons "

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    Me.Close()
  End Sub

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    Save()
  End Sub

  Private Sub cmdUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUndo.Click
    ' Clears the flag first so that reloading discards the edits without prompting.
    Me.mdDist.Changes = False
    LoadDistribution()
  End Sub

  Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
    DeleteDistribution()
  End Sub

  Private Sub frmDistributionBuild_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
    ' Choosing Cancel, or a failed save, keeps the form open.
    e.Cancel = Not PromptChanges()
  End Sub

  ''' <summary>
  ''' Pending edits are settled first. If a distribution is selected, Yes passes it to the dialog as
  ''' a template, No passes Nothing, and Cancel abandons the add.
  ''' </summary>
  Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
    Dim objDist As CPrizeDistribution
    Dim objForm As frmDistributionAdd

    ' toss changes?
    If PromptChanges() Then
      ' any selected?
      objDist = GetDistribution()
      If Not objDist Is Nothing Then
        ' what do they want to do
        Select Case MessageBox.Show("Would you like to use the selected distribution as a template?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
          Case DialogResult.Cancel
            Exit Sub
          Case DialogResult.No
            objDist = Nothing
        End Select
      End If

      ' get the new dist object
      objForm = New frmDistributionAdd(m_objTPP, m_objDistList, objDist)
      If GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objForm, False, Me) = DialogResult.OK Then
        objDist = objForm.Distribution()

        ' add new row
        With Me.grdDist
          .Redraw = False
          ' The new row always goes at the end, whatever the current sort order.
          .Rows.Count += 1
          .Row = .Rows.Count - 1
          PopulateGridRow(.Row, objDist)
          LoadDistribution()
          .Redraw = True
        End With
      End If
    End If
  End Sub

#End Region

End Class
