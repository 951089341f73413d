' Edits green depths and hole positions for one tournament course and round in a grid with one row
' per hole, then writes them back to the tournament's business objects. Picking a course or round
' reloads the grid from g_objTournament, course depths first and then round positions. Each load
' copies the shown values into each cell's UserData so Undo can restore them. Editing Green Depth
' or From Front recomputes the read-only Center (+/-) column. OK and Apply go through SaveChanges,
' which updates both collections, persists them, reloads the grid and takes a fresh undo snapshot.
Option Strict On
Option Explicit On 
Imports GARMEREX.Infrastructure.Utilities.General
Imports C1.Win.C1FlexGrid

Public Class frmHoleLocations

#Region "Constants and Local Variables"
   Private m_szLeft As String = "Left of Center"
   Private m_szRight As String = "Right of Center"
   Private m_szCenter As String = "In Center"
#End Region

   Public Sub New()
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

      'Add any initialization after the InitializeComponent() call
      StartSetupForm()
   End Sub

#Region " Control Event Handlers "

   'OK Click Event
   Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
      SaveChanges()
      Me.Close()
   End Sub
   'Apply Click Event
   Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
      SaveChanges()
      ' Retakes the undo snapshot over every non-fixed column, so Undo now returns to the values
      ' just applied.
      SetGridForUndo(UndoOptions.All)
   End Sub
   'Undo Click Event
   Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click
      Dim iCol, iRow As Integer
      Dim clrngUndo As CellRange
      With fgHoles
         ' Puts every non-fixed cell back to the value SetGridForUndo stored in that cell's
         ' UserData.
         For iRow = .Rows.Fixed To .Rows.Count - 1
            For iCol = .Cols.Fixed To .Cols.Count - 1
               clrngUndo = .GetCellRange(iRow, iCol)
               .Item(iRow, iCol) = clrngUndo.UserData
            Next
         Next
      End With
   End Sub
   'Cancel Click Event
   Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
      Me.Close()
   End Sub
   'Round selected index changed event
   Private Sub cboRound_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged
      Dim nCourseID, nRoundID As Integer
      ' The ID stays 0 when nothing is selected in the combo.
      If Not cboCourse.SelectedItem Is Nothing Then nCourseID = CInt(CType(cboCourse.SelectedItem, GARMEREX.Infrastructure.Controls.CItem).Key)
      If Not cboRound.SelectedItem Is Nothing Then nRoundID = CInt(CType(cboRound.SelectedItem, GARMEREX.Infrastructure.Controls.CItem).Key)
      FillRoundInfo(nCourseID, nRoundID)
      With fgHoles
         ' Puts the cursor on the first editable cell of the first hole row so typing can start at
         ' once.
         .Select(.Rows.Fixed, .Cols.Fixed)
         .Focus()
      End With
   End Sub
   'Course selected index changed event
   Private Sub cboCourse_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCourse.SelectedIndexChanged
      Dim nCourseID, nRoundID As Integer
      If Not cboCourse.SelectedItem Is Nothing Then nCourseID = CInt(CType(cboCourse.SelectedItem, GARMEREX.Infrastructure.Controls.CItem).Key)
      If Not cboRound.SelectedItem Is Nothing Then nRoundID = CInt(CType(cboRound.SelectedItem, GARMEREX.Infrastructure.Controls.CItem).Key)
      ' Course data must load before round data, because PopulatePlusMinus, called from
      ' FillRoundInfo, reads the Green Depth just written.
      FillCourseInfo(nCourseID)
      FillRoundInfo(nCourseID, nRoundID)
      With fgHoles
         .Select(.Rows.Fixed, .Cols.Fixed)
         .Focus()
      End With
   End Sub
   'Key Press Edit event
   Private Sub fgHoles_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgHoles.KeyPressEdit
      Dim KeyAscii As Integer = CInt(Asc(e.KeyChar))
      ' Only control characters (codes below 21, such as Backspace), the minus sign (45) and the
      ' digits 48 to 57 get through. Space, punctuation and letters are swallowed. For example,
      ' '7' (55) passes and '.' (46) is blocked.
      If KeyAscii >= 21 AndAlso KeyAscii <= 44 Then
         e.Handled = True
      ElseIf KeyAscii >= 46 AndAlso KeyAscii <= 47 Then
         e.Handled = True
      ElseIf KeyAscii > 57 Then
         e.Handled = True
      End If
   End Sub
   'Key Down events
   Private Sub fg_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles fgHoles.KeyDown
      Dim fg As C1FlexGrid = CType(sender, C1FlexGrid)
      If e.KeyData = Keys.Delete Then
         Select Case fg.Col
            Case LocationColumns.PlusMinus 'disallow data entry in this column by disabling the delete key
               e.Handled = True
            Case Else
            'delete text in cell and move to right one cell
            fg.Item(fg.Row, fg.Col) = Nothing
            ' Clearing either input of the Center calculation also empties the computed cell.
            If fg.Col = LocationColumns.GreenDepth OrElse fg.Col = LocationColumns.FromFront Then PopulatePlusMinus(fg.Row)
            ' Moves one cell right. From the last column it wraps to the first non-fixed column of
            ' the next row, and from the last row it goes back to the first non-fixed row.
            If fg.Col = fg.Cols.Count - 1 Then
               fg.Col = fg.Cols.Fixed
               If fg.Row = fg.Rows.Count - 1 Then
                  fg.Row = fg.Rows.Fixed
               Else
                  fg.Row += 1
               End If
            Else
               fg.Col += 1
            End If
         End Select
      End If
   End Sub
#End Region

#Region " Private Sub Routines and Functions "
   'populates the plus minus column in the same row passed with row passed parameter
   Private Sub PopulatePlusMinus(ByVal nRow As Integer)
      ' The Center offset is From Front minus half the Green Depth, using integer division. For
      ' example, depth 31 and front 20 give 20 - 15 = +5. Depth 30 and front 15 give 0, which the
      ' third format section shows as "Center". Depth 30 and front 10 give -5.
      Dim nFrom1, nFrom2, nFromPM As Integer
      Dim bAllEmpty As Boolean
      With fgHoles
         If .Item(nRow, LocationColumns.GreenDepth) Is Nothing Then 'Green Deph not entered
            nFrom1 = 0
            bAllEmpty = True
         Else
            nFrom1 = System.Convert.ToInt32(.Item(nRow, LocationColumns.GreenDepth))
            nFrom1 = nFrom1 \ 2
         End If
         If .Item(nRow, LocationColumns.FromFront) Is Nothing Then 'no position from front entered
            nFrom2 = 0
            bAllEmpty = True
         Else
            nFrom2 = System.Convert.ToInt32(.Item(nRow, LocationColumns.FromFront))
         End If
         ' If either input is blank, the result is left blank rather than treating the blank as 0.
         If bAllEmpty Then
            .Item(nRow, LocationColumns.PlusMinus) = Nothing
         Else
            nFromPM = nFrom2 - nFrom1
            .Item(nRow, LocationColumns.PlusMinus) = nFromPM.ToString("+###;-###;Center")
         End If
      End With
   End Sub
   'fills the hole locations info
   Private Sub FillRoundInfo(ByVal nCourseID As Integer, ByVal nRoundID As Integer)
      Dim objTournament As GARMEREX.TPP.BusinessLayer.CTournament = g_objTournament
      Dim objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound = objTournament.Rounds.Find(nRoundID, GARMEREX.TPP.BusinessLayer.TPPTournamentRoundFind.ID)
      Dim objCourse As GARMEREX.TPP.BusinessLayer.CTournamentCourse = objTournament.Courses.Find(nCourseID, GARMEREX.TPP.BusinessLayer.TPPTournamentCourseFind.ID)
      Dim objHoleLocs As GARMEREX.TPP.BusinessLayer.CHoleLocations
      ' objHoleLocs stays Nothing when the round or course is not found, so the grid shows only
      ' cleared position columns.
      If Not objRound Is Nothing And Not objCourse Is Nothing Then
         objHoleLocs = objCourse.GetHoleLocation(objRound)
      End If
      'clear previous info
      With fgHoles
         ' Clears From Front through From Right, including the computed Center column, so values
         ' from the previous round do not linger.
         ClearGrid(C1.Win.C1FlexGrid.ClearFlags.Content, .Rows.Fixed, LocationColumns.FromFront, .Rows.Count - 1, LocationColumns.FromRight)
      End With
      If Not objHoleLocs Is Nothing Then
         If objHoleLocs.Count > 0 Then
            Dim objLoc As GARMEREX.TPP.BusinessLayer.CHoleLocation
            Dim nRow As Integer
            For Each objLoc In objHoleLocs
               With objLoc
                  ' Hole n lives in grid row n + 1. SaveChanges uses the inverse mapping, row - 1.
                  nRow = .Hole + 1
                  ' SaveChanges stores a blank cell as 0, so a zero is shown as blank here.
                  If .FromFront <> 0 Then fgHoles.Item(nRow, LocationColumns.FromFront) = .FromFront
                  If .FromLeft <> 0 Then fgHoles.Item(nRow, LocationColumns.FromLeft) = .FromLeft
                  ' Uses the Green Depth that FillCourseInfo has already placed in this row.
                  PopulatePlusMinus(nRow)
                  If .FromRight <> 0 Then fgHoles.Item(nRow, LocationColumns.FromRight) = .FromRight
               End With
            Next
         End If
      End If
      ' Snapshots only the round columns, leaving the depth column's stored undo values as the
      ' last course load set them.
      SetGridForUndo(UndoOptions.Round)
   End Sub
   'Fill course info--holes
   Private Sub FillCourseInfo(ByVal nCourseID As Integer)
      Dim objTournament As GARMEREX.TPP.BusinessLayer.CTournament = g_objTournament
      Dim objTCourse As GARMEREX.TPP.BusinessLayer.CTournamentCourse = objTournament.Courses.Find(nCourseID, GARMEREX.TPP.BusinessLayer.TPPTournamentCourseFind.ID)
      Dim colNames As GARMEREX.TPP.BusinessLayer.CCourseHoleNames = objTCourse.CourseObject.HoleNames
      Dim nHole As Integer
      Dim objName As GARMEREX.TPP.BusinessLayer.CCourseHoleName
      Dim objCHL As GARMEREX.TPP.BusinessLayer.CCourseHoleLocation
      With fgHoles
         ' Only the depth column is cleared here; the hole labels are overwritten below for all 18
         ' rows.
         ClearGrid(C1.Win.C1FlexGrid.ClearFlags.Content, .Rows.Fixed, LocationColumns.GreenDepth, .Rows.Count - 1, LocationColumns.GreenDepth)
      End With
      ' There are always 18 rows. The hole number is the default label, and a non-blank course
      ' hole name replaces it.
      For nHole = 1 To 18
         Dim szName As String = nHole.ToString
         objName = colNames.Find(nHole)
         If Not objName Is Nothing Then If Not StringEmpty(objName.Name) Then szName = objName.Name
         Me.fgHoles.Item(Me.fgHoles.Rows.Fixed + nHole - 1, LocationColumns.Hole) = szName
      Next nHole
      If Not objTCourse Is Nothing Then
         Dim colCHL As GARMEREX.TPP.BusinessLayer.CCourseHoleLocations = objTCourse.CourseObject.Locations
         For Each objCHL In colCHL
            With objCHL
               Dim nRow As Integer = .Hole + 1
               ' A zero depth is left blank, matching how SaveChanges turns blanks into 0.
               If .Depth <> 0 Then Me.fgHoles.Item(nRow, LocationColumns.GreenDepth) = .Depth
            End With
         Next
      End If
      SetGridForUndo(UndoOptions.Course)
   End Sub
   Private Enum UndoOptions
      All = 0
      Round = 1
      Course = 2
   End Enum
   'sets grid with required data for undo
   Private Sub SetGridForUndo(ByVal Undo As UndoOptions)
      ' Copies the current cell values into each cell's CellRange.UserData for the chosen column
      ' band, for btnUndo_Click and UndoGrid to read back. Course covers Green Depth only. Round
      ' covers From Front through From Right. All covers every non-fixed column.
      Dim iRow, iCol, iFromCol, iToCol As Integer
      Dim clrng As CellRange
      With fgHoles
         Select Case Undo
            Case UndoOptions.All
               iFromCol = .Cols.Fixed
               iToCol = .Cols.Count - 1
            Case UndoOptions.Course
               iFromCol = LocationColumns.GreenDepth
               iToCol = LocationColumns.GreenDepth
            Case UndoOptions.Round
               iFromCol = LocationColumns.FromFront
               iToCol = LocationColumns.FromRight
         End Select
         'hold data for all entries for apply
         For iRow = .Rows.Fixed To .Rows.Count - 1
            For iCol = iFromCol To iToCol
               clrng = .GetCellRange(iRow, iCol)
               clrng.UserData = .Item(iRow, iCol)
            Next
         Next
      End With
   End Sub
   ''' <summary>
   ''' Does the same restore as btnUndo_Click: every non-fixed cell takes back the value stored in
   ''' its UserData.
   ''' </summary>
   Private Sub UndoGrid()
      Dim iRow, iCol As Integer
      With fgHoles
         For iRow = .Rows.Fixed To .Rows.Count - 1
            For iCol = .Cols.Fixed To .Cols.Count - 1
               Dim clrngUndo As CellRange = .GetCellRange(iRow, iCol)
               .Item(iRow, iCol) = clrngUndo.UserData
            Next
         Next
      End With
   End Sub
   'save changes to tournament object
   Private Sub SaveChanges()
      Try
         ' The button panel is disabled so OK, Apply and Undo cannot run during the save. Finally
         ' re-enables it and resets the cursor even when an exception propagates.
         modGenericFunctions.SetWaitCursor(True)
         Me.pnlButtons.Enabled = False
         Dim objTournament As GARMEREX.TPP.BusinessLayer.CTournament = g_objTournament
         Dim nRoundID As Integer = CInt(CType(cboRound.SelectedItem, GARMEREX.Infrastructure.Controls.CItem).Key)
         Dim nCourseID As Integer = CInt(CType(cboCourse.SelectedItem, GARMEREX.Infrastructure.Controls.CItem).Key)
         Dim objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound = objTournament.Rounds.Find(nRoundID, GARMEREX.TPP.BusinessLayer.TPPTournamentRoundFind.ID)
         Dim objCourse As GARMEREX.TPP.BusinessLayer.CTournamentCourse = objTournament.Courses.Find(nCourseID, GARMEREX.TPP.BusinessLayer.TPPTournamentCourseFind.ID)
         Dim objHlocs As GARMEREX.TPP.BusinessLayer.CHoleLocations
         If Not objRound Is Nothing And Not objCourse Is Nothing Then
            objHlocs = objCourse.GetHoleLocation(objRound)
         End If
         Dim objCHLs As GARMEREX.TPP.BusinessLayer.CCourseHoleLocations = objCourse.CourseObject.Locations
         'save course info
         If IsInfoEntered(SaveOptions.Green) = True Then
            Dim objCHL As GARMEREX.TPP.BusinessLayer.CCourseHoleLocation
            Dim iRow As Integer
            With fgHoles
               For iRow = .Rows.Fixed To .Rows.Count - 1
                  ' Row iRow holds hole iRow - 1, so Find and Add use that hole number.
                  objCHL = objCHLs.Find(iRow - 1)
                  If objCHL Is Nothing Then
                     objCHL = objCHLs.Add(iRow - 1, CInt(.Item(iRow, LocationColumns.GreenDepth)), 0)
                  Else
                     With objCHL
                        ' nRow equals iRow here, since the item was found by hole iRow - 1.
                        Dim nRow As Integer = .Hole + 1
                        .Depth = CInt(fgHoles.Item(nRow, LocationColumns.GreenDepth))
                        .Width = 0 'no default width for now
                     End With
                  End If
               Next
            End With
         Else
            objCHLs.Clear()
         End If
         ' Positions follow the same all-or-nothing rule: any entered value causes all rows to be
         ' written, with blank cells as 0. Otherwise the round's locations are cleared.
         If IsInfoEntered(SaveOptions.Locations) Then
            Dim objHL As GARMEREX.TPP.BusinessLayer.CHoleLocation
            Dim iRow, FromFront, FromLeft, FromRight As Integer
            With fgHoles
               For iRow = .Rows.Fixed To .Rows.Count - 1
                  objHL = objHlocs.Find(iRow - 1)
                  FromFront = 0
                  FromLeft = 0
                  FromRight = 0
                  If Not .Item(iRow, LocationColumns.FromFront) Is Nothing Then FromFront = CInt(.Item(iRow, LocationColumns.FromFront))
                  If Not .Item(iRow, LocationColumns.FromLeft) Is Nothing Then FromLeft = CInt(.Item(iRow, LocationColumns.FromLeft))
                  If Not .Item(iRow, LocationColumns.FromRight) Is Nothing Then FromRight = CInt(.Item(iRow, LocationColumns.FromRight))
                  If objHL Is Nothing Then 'add new
                     ' From Back and From Center Depth are not edited on this form, so both the
                     ' add and update paths save them as 0.
                     objHlocs.Add(iRow - 1, FromLeft, FromRight, 0, FromFront, 0, 0)
                  Else 'update current
                     With objHL
                        .FromLeft = FromLeft
                        .FromRight = FromRight
                        .FromFront = FromFront
                        .FromBack = 0
                        .FromCenterDepth = 0
                     End With
                  End If
               Next
            End With
         Else
            objHlocs.Clear()
         End If
         'save changes to garmerex database
         objCHLs.Update()
         objHlocs.Update()
         'fill info again
         FillCourseInfo(nCourseID)
         ' Round data loads after course data so the Center column is computed from the saved
         ' depths.
         FillRoundInfo(nCourseID, nRoundID)
         ' The saved values become the new undo baseline.
         SetGridForUndo(UndoOptions.All)
         With fgHoles
            .Select(.Rows.Fixed, .Cols.Fixed)
            .Focus()
         End With
      Catch ex As Exception
         Throw ex
      Finally
         modGenericFunctions.SetWaitCursor(False)
         Me.pnlButtons.Enabled = True
      End Try
   End Sub
   Private Enum SaveOptions
      Green = 0
      Locations = 1
   End Enum
   'returns true if infomation has been entered for green(holes) and from object
   Private Function IsInfoEntered(ByVal opt As SaveOptions) As Boolean
      ' Returns True when any cell in the option's column band holds a value. Exit For leaves only
      ' the row loop, but bEntered stays True for the rest of the scan. Blank cells are Nothing
      ' because ChangeEdit, ClearGrid and the Delete key store Nothing rather than an empty
      ' string.
      Dim iRow, iCol, iFromCol, iToCol As Integer
      Dim bEntered As Boolean
      With fgHoles
         Select Case opt
            Case SaveOptions.Green
               iFromCol = LocationColumns.GreenDepth
               iToCol = LocationColumns.GreenDepth
            Case SaveOptions.Locations
               iFromCol = LocationColumns.FromFront
               iToCol = LocationColumns.FromRight
         End Select

         For iCol = iFromCol To iToCol
            For iRow = .Rows.Fixed To .Rows.Count - 1
               If Not .Item(iRow, iCol) Is Nothing Then
                  bEntered = True
                  Exit For
               End If
            Next
         Next
      End With
      Return bEntered
   End Function
   ''' <summary>
   ''' The values are grid column indices. SetUpGrid writes headers using the same literal numbers,
   ''' so changing one requires changing the other.
   ''' </summary>
   Private Enum LocationColumns
      Hole = 0
      GreenDepth = 1
      FromFront = 2
      PlusMinus = 3
      FromLeft = 4
      FromRight = 5
   End Enum
   'sets up grid header strings
   Private Sub SetUpGrid()
      ' Rows 0 and 1 form a two-line header, and row merging is enabled so repeated texts such as
      ' "From" and "Hole" can merge.
      With fgHoles
         'set column header first
         .Item(0, 0) = "Hole" : .Item(1, 0) = "Hole"
         .Item(0, 1) = "Green" : .Item(1, 1) = "Depth"
         .Item(0, 2) = "From" : .Item(1, 2) = "Front"
         .Item(0, 4) = "From" : .Item(1, 4) = "Left"
         .Item(0, 3) = "From" : .Item(1, 3) = "Center (+/-)"
         .Item(0, 5) = "From" : .Item(1, 5) = "Right"
         .Rows(0).AllowMerging = True
         .Rows(1).AllowMerging = True
         ' PopulatePlusMinus computes Center (+/-), so the column is read-only and coloured like
         ' the fixed cells.
         .Cols(3).AllowEditing = False
         .Cols(3).StyleDisplay.BackColor = .Styles.Fixed.BackColor
      End With
   End Sub
   'clears data entered in cells in grid passed as flex grid and given parameters
   Private Sub ClearGrid(ByVal flg As ClearFlags, _
      ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer)
      Dim iCol, iRow As Integer
      With fgHoles
         ' Sets each cell in the inclusive rectangle R1..R2 by C1..C2 to Nothing, which is the
         ' value every emptiness check in this form tests for.
         For iRow = R1 To R2
            For iCol = C1 To C2
               .Item(iRow, iCol) = Nothing
            Next
         Next
      End With
   End Sub
   'change edit event
   Private Sub fgHoles_ChangeEdit(ByVal sender As Object, ByVal e As System.EventArgs) Handles fgHoles.ChangeEdit
      With fgHoles
         ' Copies the editor text into the cell on every change, so the Center column updates
         ' while typing. Empty text is stored as Nothing so it counts as blank.
         If .Editor.Text Is Nothing OrElse .Editor.Text.Length = 0 Then
            .Item(.Row, .Col) = Nothing
         Else
            .Item(.Row, .Col) = .Editor.Text
         End If
         Select Case .Col
            Case LocationColumns.GreenDepth, LocationColumns.FromFront
               PopulatePlusMinus(.Row)
         End Select
      End With

   End Sub
   Private Sub fgHoles_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgHoles.SetupEditor
      If Not fgHoles.Editor Is Nothing Then
         ' Three characters limit entries to at most 999, or -99 with a minus sign.
         CType(fgHoles.Editor, TextBox).MaxLength = 3
      End If
   End Sub
   ''' <summary>
   ''' Rounds are listed in round-number order, found by Round for 1 to Count, but keyed by
   ''' TournamentRoundID, which the handlers and SaveChanges look up by ID. Courses are loaded after
   ''' rounds, so when the first course is selected and both course and round data reload, a round
   ''' is already selected.
   ''' </summary>
   Private Sub StartSetupForm()
      SetUpGrid()
      Dim objTournament As GARMEREX.TPP.BusinessLayer.CTournament = g_objTournament
      Dim nI As Integer
      For nI = 1 To objTournament.Rounds.Count
         Dim objRound As GARMEREX.TPP.BusinessLayer.CTournamentRound = objTournament.Rounds.Find(nI, GARMEREX.TPP.BusinessLayer.TPPTournamentRoundFind.Round)
         Me.cboRound.AddItem(objRound.DescriptionComputed, CStr(objRound.TournamentRoundID))
      Next
      If Me.cboRound.Items.Count > 0 Then Me.cboRound.SelectedIndex = 0
      Dim objTCourses As GARMEREX.TPP.BusinessLayer.CTournamentCourses = objTournament.Courses
      For nI = 0 To objTCourses.Count - 1
         Dim objTCourse As GARMEREX.TPP.BusinessLayer.CTournamentCourse = objTCourses.Item(nI)
         Me.cboCourse.AddItem(objTCourse.CourseObject.FullName, CStr(objTCourse.TournamentCourseID))
      Next
      If Me.cboCourse.Items.Count > 0 Then Me.cboCourse.SelectedIndex = 0
      objTCourses = Nothing
      objTournament = Nothing
   End Sub
#End Region

End Class
