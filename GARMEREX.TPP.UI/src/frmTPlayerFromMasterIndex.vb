' Shows a list of players in a grid so the user can give each one a handicap index or, by ticking
' an override box, a course handicap, and then turns chosen rows into tournament players. The
' constructor calls SetupForm, which runs SetupGrid and then fills one row per player. The edit
' events keep the visible text columns in step with hidden raw columns. GetHandicapInformation
' reads those raw columns for AddPlayer and SetHandicapIndex. GetIndexesFromEO can fill the index
' columns from the external handicap program's player array, which is cached in a field.
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.CALSAVIAInterface

Public Class frmTPlayerFromMasterIndex
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region "Private Variables"
    ''' <summary>
    ''' Equals the twelve GARMEREXGridColumns members (values 0 to 11). Cols.Fixed is 0, so each
    ''' enum value is also the grid column index.
    ''' </summary>
    Private Const mc_nCols As Integer = 12
    ''' <summary>
    ''' Holds the CPlayer objects behind the rows. Each row's hidden ArrayPosition column indexes
    ''' into this list, so a row still maps to its player after the grid is sorted.
    ''' </summary>
    Private m_objList As ArrayList
    ''' <summary>
    ''' Chooses which player value fills the Statistic column and which caption that column gets.
    ''' </summary>
    Private m_nCol As GHINTPlayerFromMasterColumns
    ''' <summary>
    ''' Direction for the next sort. Only grdIndex_BeforeSort reads or changes it.
    ''' </summary>
    Private m_bSortAscending As Boolean
    ''' <summary>
    ''' Last column sorted. It starts at PlayerID (0), so the first click on any other column sorts
    ''' ascending.
    ''' </summary>
    Private m_nSortCol As GARMEREXGridColumns
    ''' <summary>
    ''' Player array from the external handicap interface. GetIndexesFromEO loads it only while it
    ''' is Nothing, and then reuses it.
    ''' </summary>
    Private m_objCALSAVIAPlayers(,) As Object
    ''' <summary>
    ''' Grey "ReadOnly" look using the header back colour. It is only visual; grdIndex_BeforeEdit is
    ''' what actually blocks editing. SetupGrid creates it, so SetupGrid must run before
    ''' SetupGridRow.
    ''' </summary>
    Private m_objStyleFixed As CellStyle
    ''' <summary>
    ''' Plain "Writeable" look for whichever of the index or course handicap cells is active.
    ''' </summary>
    Private m_objStyleNormal As CellStyle
#End Region

    ''' <summary>
    ''' Hidden columns (PlayerID, GARMEREXNumber, the Raw columns, TotalDifferential, ArrayPosition)
    ''' hold the numeric values and the list mapping. The visible handicap columns hold formatted
    ''' text only.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        PlayerID
        Name
        GARMEREXNumber
        Statistic
        HandicapIndex
        HandicapHoles
        HandicapIndexRaw
        CHOverride
        CourseHandicap
        CourseHandicapRaw
        TotalDifferential
        ArrayPosition
    End Enum

    Public Sub New(ByRef objCALSAVIAPlayers(,) As Object, ByVal objArrayPlayers As ArrayList, ByVal nCol As GHINTPlayerFromMasterColumns)
        InitializeComponent()
        SetupForm(objCALSAVIAPlayers, objArrayPlayers, nCol)
    End Sub

#Region "Private Procedures"

    ''' <summary>
    ''' Opens the editor at once on the active handicap cell. The index is editable when the
    ''' override is unchecked, and the course handicap when it is checked. The row check skips the
    ''' header row.
    ''' </summary>
    Private Sub StartEditing()
        With grdIndex
            If .Row >= .Rows.Fixed And .Row < .Rows.Count Then
                Select Case .Col
                    Case GARMEREXGridColumns.HandicapIndex
                        If Not Convert.ToBoolean(.Item(.Row, GARMEREXGridColumns.CHOverride)) Then
                            .StartEditing(.Row, .Col)
                        End If
                    Case GARMEREXGridColumns.CourseHandicap
                        If Convert.ToBoolean(.Item(.Row, GARMEREXGridColumns.CHOverride)) Then
                            .StartEditing(.Row, .Col)
                        End If
                End Select
            End If
        End With
    End Sub

    ''' <summary>
    ''' Swaps which handicap cell looks editable and blanks the inactive display cell, keeping its
    ''' raw value. If the active display cell is empty, it is rebuilt from its raw column. Example:
    ''' ticking the override on a new row fills C.H. from raw 999 via CourseHandicapFormat.
    ''' Unticking it rebuilds H.I. from HandicapIndexRaw.
    ''' </summary>
    Private Sub SetupGridRow(ByVal nRow As Integer)
        With grdIndex
            If Convert.ToBoolean(.Item(nRow, GARMEREXGridColumns.CHOverride)) Then
                .SetCellStyle(nRow, GARMEREXGridColumns.CourseHandicap, m_objStyleNormal)
                .SetCellStyle(nRow, GARMEREXGridColumns.HandicapIndex, m_objStyleFixed)
                .SetCellStyle(nRow, GARMEREXGridColumns.HandicapHoles, m_objStyleFixed)
                ' Only the display text is cleared. HandicapIndexRaw stays, so switching back
                ' restores the same value.
                .Item(nRow, GARMEREXGridColumns.HandicapIndex) = Nothing
                If .Item(nRow, GARMEREXGridColumns.CourseHandicap) Is Nothing Then
                    .Item(nRow, GARMEREXGridColumns.CourseHandicap) = modGenericFunctions.CourseHandicapFormat( _
                        System.Convert.ToInt32(.Item(nRow, GARMEREXGridColumns.CourseHandicapRaw)))
                End If
            Else
                .SetCellStyle(nRow, GARMEREXGridColumns.CourseHandicap, m_objStyleFixed)
                .SetCellStyle(nRow, GARMEREXGridColumns.HandicapIndex, m_objStyleNormal)
                .SetCellStyle(nRow, GARMEREXGridColumns.HandicapHoles, m_objStyleNormal)
                .Item(nRow, GARMEREXGridColumns.CourseHandicap) = Nothing
                If .Item(nRow, GARMEREXGridColumns.HandicapIndex) Is Nothing Then
                    .Item(nRow, GARMEREXGridColumns.HandicapIndex) = modGenericFunctions.HandicapIndexFormat( _
                        System.Convert.ToDecimal(.Item(nRow, GARMEREXGridColumns.HandicapIndexRaw)), Nothing)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds the two cell styles, one header row with no fixed columns, and the type, width,
    ''' caption and visibility of each column. Editing is allowed grid-wide here, then narrowed per
    ''' cell by grdIndex_BeforeEdit.
    ''' </summary>
    Private Sub SetupGrid()

        Dim objColumn As C1.Win.C1FlexGrid.Column

        With grdIndex
            ' Both styles start as copies of Normal. Only ReadOnly then gets a different back
            ' colour.
            .Styles.Add("ReadOnly", .Styles.Normal)
            m_objStyleFixed = .Styles.Item("ReadOnly")
            m_objStyleFixed.BackColor = .Styles.Fixed.BackColor
            .Styles.Add("Writeable", .Styles.Normal)
            m_objStyleNormal = .Styles.Item("Writeable")
            .Rows.Fixed = 1
            ' Leaves just the header row; SetupForm sets the real row count.
            .Rows.Count = 1
            .Cols.Fixed = 0
            .Cols.Count = mc_nCols
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowEditing = True
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            ' Sorting on the H.I. column is intercepted in grdIndex_BeforeSort.
            .AllowSorting = AllowSortingEnum.SingleColumn
            .ShowSort = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus

            'PlayerID - Hidden
            objColumn = .Cols.Item(GARMEREXGridColumns.PlayerID)
            With objColumn
                .Visible = False
                .DataType = GetType(System.Int32)
            End With
            objColumn = Nothing

            'GARMEREX Number - Hidden
            objColumn = .Cols.Item(GARMEREXGridColumns.GARMEREXNumber)
            With objColumn
                .Visible = False
                .DataType = GetType(System.Int32)
            End With
            objColumn = Nothing

            'Statistic
            objColumn = .Cols.Item(GARMEREXGridColumns.Statistic)
            objColumn.DataType = GetType(Int32)
            ' If m_nCol matches none of these cases, the column keeps no caption.
            Select Case m_nCol
                Case GHINTPlayerFromMasterColumns.Age
                    objColumn.Caption = "Age"
                Case GHINTPlayerFromMasterColumns.GARMEREXNumber
                    objColumn.Caption = "GARMEREX Number"
                Case GHINTPlayerFromMasterColumns.LocalNumber
                    objColumn.Caption = "Local Number"
                Case GHINTPlayerFromMasterColumns.EntryNumber
                    objColumn.Caption = "Entry Number"
            End Select
            objColumn.Width = 80
            objColumn = Nothing

            'Handicap Index
            objColumn = .Cols.Item(GARMEREXGridColumns.HandicapIndex)
            With objColumn
                ' A string column, so it can hold "NH" and formatted text. The numeric index lives
                ' in HandicapIndexRaw.
                .DataType = GetType(System.String)
                .Width = 60
                .TextAlign = TextAlignEnum.RightCenter
                .Caption = "H.I."
            End With
            objColumn = Nothing

            '9-Hole Player
            objColumn = .Cols.Item(GARMEREXGridColumns.HandicapHoles)
            With objColumn
                .DataType = GetType(System.Boolean)
                .Width = 60
                .Caption = "9 Holes"
            End With
            objColumn = Nothing

            'Handicap Index Raw - Hidden
            objColumn = .Cols.Item(GARMEREXGridColumns.HandicapIndexRaw)
            With objColumn
                .DataType = GetType(System.Decimal)
                .Visible = False
            End With
            objColumn = Nothing

            'Total Differential - Hidden
            objColumn = .Cols.Item(GARMEREXGridColumns.TotalDifferential)
            With objColumn
                .DataType = GetType(System.Decimal)
                .Visible = False
            End With
            objColumn = Nothing

            'Course Handicap Checkbox
            objColumn = .Cols.Item(GARMEREXGridColumns.CHOverride)
            With objColumn
                .DataType = GetType(System.Boolean)
                .Width = 60
                .TextAlign = TextAlignEnum.CenterCenter
                .Caption = "Enter C.H."
            End With
            objColumn = Nothing

            'Course Handicap
            objColumn = .Cols.Item(GARMEREXGridColumns.CourseHandicap)
            With objColumn
                .DataType = GetType(System.String)
                .Width = 60
                .TextAlign = TextAlignEnum.RightCenter
                .Caption = "C.H."
            End With
            objColumn = Nothing

            'Course Handicap Raw - Hidden
            objColumn = .Cols.Item(GARMEREXGridColumns.CourseHandicapRaw)
            With objColumn
                .DataType = GetType(System.Decimal)
                .Visible = False
            End With
            objColumn = Nothing

            'Array Position - Hidden
            objColumn = .Cols.Item(GARMEREXGridColumns.ArrayPosition)
            With objColumn
                .Visible = False
                .DataType = GetType(System.Int32)
            End With
            objColumn = Nothing

            'Name
            objColumn = .Cols.Item(GARMEREXGridColumns.Name)
            objColumn.DataType = GetType(System.String)
            objColumn.Caption = "Name"
            ' Word wrap is why SetupForm calls AutoSizeRows after filling.
            objColumn.Style.WordWrap = True
            objColumn = Nothing

            'Size the one column only to fit inside the screen
            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdIndex, GARMEREXGridColumns.Name)

        End With
    End Sub

    ''' <summary>
    ''' Returns 18-hole and 9-hole index and differential values plus the course handicap for one
    ''' grid row. With the override on, the indexes are 999, the differentials 9999, and the course
    ''' handicap comes from CourseHandicapRaw. Otherwise the course handicap is 999 and the raw
    ''' index and differential are read. If "9 Holes" is ticked, the raw values count as 9-hole and
    ''' are converted up to 18. If not, and the index is below 999, 9-hole values are derived. An
    ''' index of 999 leaves both pairs at 999 and the raw differential. The last argument returns
    ''' the override flag.
    ''' </summary>
    Private Sub GetHandicapInformation(ByVal nIndex As Integer, ByRef decHI As Decimal, ByRef decHI9 As Decimal, _
        ByRef decTD As Decimal, ByRef decTD9 As Decimal, ByRef nCH As Integer, ByRef bCH As Boolean)

        Dim bOverrideEquitable As Boolean

        With grdIndex
            bOverrideEquitable = CBool(.Item(nIndex, GARMEREXGridColumns.HandicapHoles))
            bCH = Convert.ToBoolean(.Item(nIndex, GARMEREXGridColumns.CHOverride))
            If bCH Then
                decHI = New Decimal(999)
                decHI9 = New Decimal(999)
                decTD = New Decimal(9999)
                decTD9 = New Decimal(9999)
                nCH = System.Convert.ToInt32(.Item(nIndex, GARMEREXGridColumns.CourseHandicapRaw))
            Else
                ' 999 stands for "no course handicap" when the index is used.
                nCH = System.Convert.ToInt32(New Decimal(999))
                decHI = Decimal.Parse(.Item(nIndex, GARMEREXGridColumns.HandicapIndexRaw).ToString)
                decTD = Decimal.Parse(.Item(nIndex, GARMEREXGridColumns.TotalDifferential).ToString)
                decHI9 = decHI
                decTD9 = decTD
                If bOverrideEquitable Then
                    decHI = General.HandicapIndex9to18(decHI9)
                    decTD = General.TotalDifferential9to18(decTD9)
                ElseIf decHI < New Decimal(999) Then
                    decHI9 = General.HandicapIndex18To9(decHI)
                    decTD9 = General.TotalDifferential18To9(decTD)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Finds the player's row by PlayerID, searching from the first data row. FindRow gives -1 when
    ''' no row matches, so the player is then left unchanged. The variable named bOverrideEquitable
    ''' receives the course-handicap override flag, not the 9-hole flag.
    ''' </summary>
    Public Sub SetHandicapIndex(ByVal objTP As CTournamentPlayer)
        Dim nRow As Integer
        Dim bOverrideEquitable As Boolean
        Dim decHI9, decHI, decTD, decTD9 As Decimal
        Dim nCH As Integer

        With grdIndex
            nRow = .FindRow(objTP.Player.PlayerID, .Rows.Fixed, GARMEREXGridColumns.PlayerID, False)
            If nRow >= .Rows.Fixed Then
                GetHandicapInformation(nRow, decHI, decHI9, decTD, decTD9, nCH, bOverrideEquitable)
                objTP.UpdateHandicapIndex(decHI, decTD, bOverrideEquitable, nCH, Nothing, True)
            End If
        End With

    End Sub

    ''' <summary>
    ''' nIndex counts data rows from 0 in their current on-screen order, which may be after sorting.
    ''' Adding Rows.Fixed turns it into a grid row, so 0 becomes row 1. ArrayPosition then finds the
    ''' matching CPlayer in m_objList. The player is added with the 18-hole and 9-hole values. When
    ''' the override is on, the course handicap is then applied through UpdateHandicapIndex.
    ''' </summary>
    Public Function AddPlayer(ByVal objTournamentPlayers As CTournamentPlayers, ByVal nIndex As Integer, _
        ByVal nCaddieRequest As TPPCaddieRequest) As CTournamentPlayer

        Dim nArrayPosition, nCH, nAge As Integer
        Dim bOverrideEquitable As Boolean
        Dim decHI, decHI9, decTD, decTD9 As Decimal
        Dim dtBirthdate As Date
        Dim objPlayer As CPlayer

        With grdIndex
            nIndex += .Rows.Fixed
            nArrayPosition = Integer.Parse(.Item(nIndex, GARMEREXGridColumns.ArrayPosition).ToString)
            GetHandicapInformation(nIndex, decHI, decHI9, decTD, decTD9, nCH, bOverrideEquitable)
        End With
        objPlayer = CType(m_objList(nArrayPosition), CPlayer)
        dtBirthdate = objPlayer.Birthdate
        ' A birthdate at or before this literal counts as unknown, giving age 0. SetupForm uses
        ' the same test.
        If dtBirthdate <= #12/31/1899# Then
            nAge = 0
        Else
            nAge = General.CalculateAge(dtBirthdate)
        End If
        ' Assigning to the function name sets the return value, and the next lines use it as the
        ' new player.
        AddPlayer = objTournamentPlayers.Add(objPlayer, Nothing, Nothing, Nothing, Nothing, Nothing, 0, _
            decHI, decHI9, decTD, decTD9, New Decimal(999), False, False, nAge, CType(-1, TPPPro), nCaddieRequest, _
            Nothing, Nothing, Nothing, 0, 0, 0, 0, Nothing, Nothing)
        If bOverrideEquitable Then
            AddPlayer.UpdateHandicapIndex(decHI, decTD, bOverrideEquitable, nCH, Nothing, True)
        End If

    End Function

    ''' <summary>
    ''' Loads the external player array once if needed and disposes the interface either way. For
    ''' each array entry it finds the grid row with the same GARMEREX number and writes the index,
    ''' differential and 9-hole flag. It also clears the override and restyles the row. Entries with
    ''' no matching row are skipped. If no array is available, an error message is shown instead.
    ''' The wait cursor is reset on both paths.
    ''' </summary>
    Private Sub GetIndexesFromEO()

        modGenericFunctions.SetWaitCursor(True)
        If m_objCALSAVIAPlayers Is Nothing Then
            Dim objCALSAVIAInterface As New CTPPGHPInterface(True, True, True)
            If objCALSAVIAInterface.LoadedOK Then
                m_objCALSAVIAPlayers = objCALSAVIAInterface.PlayerArray(0, 0, CTPPGHPInterface.EOGender.Unknown)
            End If
            objCALSAVIAInterface.Dispose()
        End If
        If Not (m_objCALSAVIAPlayers Is Nothing) Then
            Dim decHI, decTD As Decimal
            ' In the player array, dimension 1 indexes players. Column 1 is matched to the
            ' GARMEREX number, 9 gives the holes, 10 the index and 11 the differential.
            Dim nCount As Integer = m_objCALSAVIAPlayers.GetLength(1)
            Dim bOverrideEquitable As Boolean
            Dim nCH, nRow, nIndex As Integer
            With grdIndex
                For nRow = 0 To nCount - 1
                    nIndex = .FindRow(m_objCALSAVIAPlayers(1, nRow).ToString, .Rows.Fixed, GARMEREXGridColumns.GARMEREXNumber, False, True, False)
                    If nIndex > -1 Then
                        ' A null index or differential becomes the 999 or 9999 value used for "no
                        ' handicap".
                        decHI = CDec(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(m_objCALSAVIAPlayers(10, nRow), New Decimal(999)))
                        decTD = CDec(GARMEREX.Infrastructure.ADO.SQLServer.NullToValue(m_objCALSAVIAPlayers(11, nRow), New Decimal(9999)))
                        nCH = Integer.Parse(m_objCALSAVIAPlayers(9, nRow).ToString)
                        ' A holes value of 9 ticks "9 Holes"; any other value, such as 18, leaves
                        ' it unticked.
                        bOverrideEquitable = (nCH = 9)
                        ' Clearing the override lets the loaded index take effect. SetupGridRow
                        ' then blanks C.H. and marks H.I. as editable.
                        .Item(nIndex, GARMEREXGridColumns.CHOverride) = False
                        .Item(nIndex, GARMEREXGridColumns.HandicapIndexRaw) = decHI
                        ' The display is written here, so SetupGridRow leaves it as is; it only
                        ' refills empty cells.
                        .Item(nIndex, GARMEREXGridColumns.HandicapIndex) = modGenericFunctions.HandicapIndexFormat(decHI, Nothing)
                        .Item(nIndex, GARMEREXGridColumns.TotalDifferential) = decTD
                        .Item(nIndex, GARMEREXGridColumns.HandicapHoles) = bOverrideEquitable
                        SetupGridRow(nIndex)
                    End If
                Next
            End With
            modGenericFunctions.SetWaitCursor(False)
        Else
            modGenericFunctions.SetWaitCursor(False)
            MessageBox.Show("The GARMEREX Handicap Program could not be found on this computer.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Decides which cells can be edited. H.I. and 9 Holes need the override unchecked, C.H. needs
    ''' it checked, and the override box is always editable. Every other column, such as Name and
    ''' Statistic, is refused.
    ''' </summary>
    Private Sub grdIndex_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdIndex.BeforeEdit
        Select Case e.Col
            Case GARMEREXGridColumns.HandicapIndex, GARMEREXGridColumns.HandicapHoles
                e.Cancel = Convert.ToBoolean(grdIndex.Item(e.Row, GARMEREXGridColumns.CHOverride))
            Case GARMEREXGridColumns.CourseHandicap
                e.Cancel = Not Convert.ToBoolean(grdIndex.Item(e.Row, GARMEREXGridColumns.CHOverride))
            Case GARMEREXGridColumns.CHOverride
                e.Cancel = False
            Case Else
                e.Cancel = True
        End Select
    End Sub

    ''' <summary>
    ''' Both handicap cells are checked with the same index validator, and an entry it rejects is
    ''' refused.
    ''' </summary>
    Private Sub grdIndex_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdIndex.ValidateEdit
        Select Case e.Col
            Case GARMEREXGridColumns.HandicapIndex, GARMEREXGridColumns.CourseHandicap
                e.Cancel = Not General.HandicapIndexValid(grdIndex.Editor.Text)
        End Select
    End Sub

    ''' <summary>
    ''' Clicking the same column again reverses the direction, and a different column starts
    ''' ascending. For H.I., the grid's own text sort is cancelled and a custom sort runs instead.
    ''' That sort uses the 9 Holes flag and the raw numeric index, so "NH" and formatted text do not
    ''' sort as plain strings.
    ''' </summary>
    Private Sub grdIndex_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdIndex.BeforeSort
        Dim nCol As GARMEREXGridColumns
        nCol = CType(e.Col, GARMEREXGridColumns)
        If m_nSortCol <> nCol Then
            m_bSortAscending = True
        Else
            m_bSortAscending = Not m_bSortAscending
        End If
        m_nSortCol = nCol
        Select Case nCol
            Case GARMEREXGridColumns.HandicapIndex
                e.Cancel = True
                modFlexGridSort.FlexGridSortByIndex(grdIndex, CInt(nCol), GARMEREXGridColumns.HandicapHoles, _
                    GARMEREXGridColumns.HandicapIndexRaw, m_bSortAscending)
        End Select

    End Sub

    ''' <summary>
    ''' Selects all existing text, so typing replaces the value rather than adding to it.
    ''' </summary>
    Private Sub grdIndex_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdIndex.SetupEditor
        Select Case e.Col
            Case GARMEREXGridColumns.HandicapIndex, GARMEREXGridColumns.CourseHandicap
                With CType(grdIndex.Editor, TextBox)
                    .SelectionStart = 0
                    If Not .Text Is Nothing Then
                        .SelectionLength = .Text.Length
                    End If
                End With
        End Select
    End Sub

    ''' <summary>
    ''' Moving onto an editable handicap cell opens its editor without a click.
    ''' </summary>
    Private Sub grdIndex_RowColChange(ByVal sender As Object, ByVal e As EventArgs) Handles grdIndex.RowColChange
        StartEditing()
    End Sub

    ''' <summary>
    ''' Turns edited text into raw values and reformats the display. An edited index also replaces
    ''' the stored total differential with one derived from the index. An edited course handicap is
    ''' parsed with the index parser and rounded to a whole number. Toggling the override reruns
    ''' SetupGridRow to swap the active cell.
    ''' </summary>
    Private Sub grdIndex_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdIndex.AfterEdit
        With grdIndex
            Select Case e.Col
                Case GARMEREXGridColumns.HandicapIndex
                    Dim decHI As Decimal
                    decHI = modGenericFunctions.HandicapIndexFromString(.Item(e.Row, GARMEREXGridColumns.HandicapIndex).ToString)
                    .Item(e.Row, GARMEREXGridColumns.HandicapIndexRaw) = decHI
                    .Item(e.Row, GARMEREXGridColumns.TotalDifferential) = General.TotalDifferentialFromIndex(decHI)
                    .Item(e.Row, GARMEREXGridColumns.HandicapIndex) = modGenericFunctions.HandicapIndexFormat(decHI, Nothing)
                Case GARMEREXGridColumns.CourseHandicap
                    Dim decCH As Decimal
                    Dim nCH As Integer
                    decCH = modGenericFunctions.HandicapIndexFromString(.Item(e.Row, GARMEREXGridColumns.CourseHandicap).ToString)
                    ' Convert.ToInt32 on a Decimal rounds to the nearest whole number, with ties
                    ' going to the even one.
                    nCH = Convert.ToInt32(decCH)
                    .Item(e.Row, GARMEREXGridColumns.CourseHandicapRaw) = nCH
                    .Item(e.Row, GARMEREXGridColumns.CourseHandicap) = modGenericFunctions.CourseHandicapFormat(New Decimal(nCH))
                Case GARMEREXGridColumns.CHOverride
                    SetupGridRow(e.Row)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Runs the external lookup on demand, reusing any array already cached.
    ''' </summary>
    Private Sub cmdEO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEO.Click
        GetIndexesFromEO()
    End Sub

    Private Sub grdIndex_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles grdIndex.Enter
    End Sub

    ''' <summary>
    ''' Refits the Name column to the new grid width.
    ''' </summary>
    Private Sub grdIndex_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdIndex.Resize
        GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdIndex, GARMEREXGridColumns.Name)
    End Sub

    ''' <summary>
    ''' Blocks the decimal point while editing C.H., so course handicaps are whole numbers. H.I.
    ''' still accepts decimals.
    ''' </summary>
    Private Sub grdIndex_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdIndex.KeyPressEdit
        If e.Col = GARMEREXGridColumns.CourseHandicap Then
            If e.KeyChar = "."c Then
                e.Handled = True
            End If
        End If

    End Sub

    Private Sub grdIndex_BeforeDragRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.DragRowColEventArgs) Handles grdIndex.BeforeDragRow
    End Sub

#End Region

#Region "Public Procedures"

    ''' <summary>
    ''' Stores the list, statistic choice and any cached array, and builds the grid with redraw off.
    ''' It then writes one row per player. Each row starts at "NH" with raw index 999, differential
    ''' 9999, course handicap raw 999 and C.H. blank. The override cell is left unset, which
    ''' Convert.ToBoolean reads as False, so SetupGridRow keeps "NH" and marks H.I. as editable.
    ''' Rows are then sorted by name.
    ''' </summary>
    Public Sub SetupForm(ByRef objCALSAVIAPlayers(,) As Object, ByVal objDict As ArrayList, ByVal nCol As GHINTPlayerFromMasterColumns)

        Dim nRow, nRecord As Integer
        Dim dtBirthdate As Date
        Dim nValue As Integer
        Dim objPlayer As CPlayer
        m_objList = objDict
        m_nCol = nCol
        m_objCALSAVIAPlayers = objCALSAVIAPlayers
        SetupGrid()
        With grdIndex
            .Redraw = False
            ' One extra row for the single header row set in SetupGrid.
            .Rows.Count = m_objList.Count + 1
            .ExtendLastCol = True
            For nRecord = 0 To m_objList.Count - 1
                ' Assumes exactly one fixed row, matching SetupGrid.
                nRow = nRecord + 1
                objPlayer = CType(m_objList(nRecord), CPlayer)
                .Item(nRow, GARMEREXGridColumns.PlayerID) = objPlayer.PlayerID
                .Item(nRow, GARMEREXGridColumns.Name) = objPlayer.NameFull
                .Item(nRow, GARMEREXGridColumns.HandicapIndex) = "NH"
                .Item(nRow, GARMEREXGridColumns.HandicapIndexRaw) = New Decimal(999)
                ' Records the list position before sorting, so later lookups still find the right
                ' player.
                .Item(nRow, GARMEREXGridColumns.ArrayPosition) = nRecord
                .Item(nRow, GARMEREXGridColumns.HandicapHoles) = False
                .Item(nRow, GARMEREXGridColumns.TotalDifferential) = New Decimal(9999)
                .Item(nRow, GARMEREXGridColumns.GARMEREXNumber) = objPlayer.GARMEREXNumber
                .Item(nRow, GARMEREXGridColumns.CourseHandicapRaw) = System.Convert.ToInt32(New Decimal(999))
                .Item(nRow, GARMEREXGridColumns.CourseHandicap) = Nothing
                Select Case m_nCol
                    Case GHINTPlayerFromMasterColumns.EntryNumber
                        nValue = objPlayer.EntryNumber
                    Case GHINTPlayerFromMasterColumns.Age
                        dtBirthdate = objPlayer.Birthdate
                        If dtBirthdate > #12/31/1899# Then
                            nValue = General.CalculateAge(dtBirthdate)
                        Else
                            nValue = 0
                        End If
                    Case GHINTPlayerFromMasterColumns.GARMEREXNumber
                        nValue = objPlayer.GARMEREXNumber
                    Case GHINTPlayerFromMasterColumns.LocalNumber
                        nValue = objPlayer.LocalNumber
                End Select
                ' Zero or negative values, such as an unknown age, show as blank.
                If nValue > 0 Then
                    .Item(nRow, GARMEREXGridColumns.Statistic) = nValue
                Else
                    .Item(nRow, GARMEREXGridColumns.Statistic) = Nothing
                End If
                SetupGridRow(nRow)
            Next
            .AutoSizeRows()
            ' Sorting changes the row order, which is why AddPlayer goes through ArrayPosition
            ' rather than the row number.
            .Sort(SortFlags.Ascending, GARMEREXGridColumns.Name)
            .Redraw = True
        End With
    End Sub

#End Region

End Class
