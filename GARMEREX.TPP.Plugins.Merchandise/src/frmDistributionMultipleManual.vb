' A modal dialog for entering a bonus value for each of several players by hand. The constructor
' passes the caller's bonus table, prize type and decimal places to SetupForm, which configures
' the two-column grid, fills the type combo and copies each bonus row into the grid. The select
' button opens a player picker whose result removes and appends grid rows, and values are typed
' into the second column. OK rebuilds a bonus table from the grid rows, which the caller reads
' back through Bonus. Changing the type or the decimal places reformats the value column and
' toggles the decimal box.
Imports System.Math
Imports C1.Win.C1FlexGrid
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Utilities.Forms
Imports GARMEREX.Infrastructure.FlexGrid

Partial Public Class frmDistributionMultipleManual : Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom
  Public Sub New(ByVal objTPP As TPPMerchandise, ByVal dtBonus As DataTable, ByVal nPrizeType As TPPPrizeTypes, ByVal nDecimalPlaces As Integer)
    MyBase.New()
    'This call is required by the Windows Form Designer.
    InitializeComponent()
    SetupForm(objTPP, dtBonus, nPrizeType, nDecimalPlaces)
  End Sub
#Region " Private Properties and Methods "
  Private m_objTPP As TPPMerchandise
  Private m_objPlayers As CPlayers
  ''' <summary>
  ''' Set to True before setup begins and back to False once the grid is populated.
  ''' </summary>
  Private m_bloading As Boolean
  Private m_nPrizeType As TPPPrizeTypes
  Private m_nDecimalPlaces As Integer
  Private m_dtBonus As DataTable
  ''' <summary>
  ''' One column for the player ID and one for the value, matching GARMEREXGridColumns.
  ''' </summary>
  Private Const mc_nCols As Integer = 2

  ''' <summary>
  ''' Opens the editor only when the cursor is on a data row below the header and the column allows
  ''' editing, so the read-only player column never enters edit mode.
  ''' </summary>
  Private Sub StartEditing()
    Dim C1 As C1FlexGrid = grdPoints
    With C1
      If .Row >= .Rows.Fixed And .Row < .Rows.Count Then
        If .Cols(.Col).AllowEditing Then
          .StartEditing(.Row, .Col)
        End If
      End If
    End With
    C1 = Nothing
  End Sub
  Private Sub SetupForm(ByVal objTPP As TPPMerchandise, _
                           ByVal dtBonus As DataTable, _
                           ByVal nPrizeType As TPPPrizeTypes, _
                           ByVal nDecimalPlaces As Integer)

    modTPPMerchandise.SetWaitCursor(True)
    m_bloading = True

    'we have the bonus items
    m_dtBonus = dtBonus

    'setup the TPP
    m_objTPP = objTPP
    ' Players must be assigned before SetupGrid, because the player column's data map is built
    ' from this collection.
    m_objPlayers = m_objTPP.TPPEngine.Players

    'setup the grid
    SetupGrid()

    'setup the decimal places
    txtDecimal.Text = nDecimalPlaces.ToString

    'setup the type combo
    cboType.LoadFromEnum(GetType(TPPPrizeTypes), True)
    ' Either is removed so the user can only choose a single prize type.
    cboType.RemoveItem(TPPPrizeTypes.Either.ToString)
    cboType.Value = nPrizeType.ToString

    'populate the grid with the bonuses
    PopulateGrid()

    m_bloading = False
    modTPPMerchandise.SetWaitCursor(False)

  End Sub
  Private Enum GARMEREXGridColumns
    ID = 0
    ValueDisplay
  End Enum
  Private Sub SetupGrid()
    'setup bonus grid
    Dim grd As C1FlexGrid = grdPoints
    Dim colPlayer As C1.Win.C1FlexGrid.Column
    Dim colValue As C1.Win.C1FlexGrid.Column
    With grd
      .Redraw = False
      .ExtendLastCol = True
      .SelectionMode = SelectionModeEnum.Cell
      .AutoSearch = AutoSearchEnum.FromTop
      .AllowEditing = True
      .AllowDragging = AllowDraggingEnum.None
      .AllowDrop = False
      .AllowFreezing = AllowFreezingEnum.None
      .AllowMerging = AllowMergingEnum.None
      .AllowResizing = AllowResizingEnum.None
      .AllowSorting = AllowSortingEnum.None
      .HighLight = HighLightEnum.WithFocus
      .Rows.Fixed = 1
      ' Only the header row remains here; PopulateGrid sizes the data rows later.
      .Rows.Count = 1
      .Cols.Count = mc_nCols
      .Cols.Fixed = 0

      'setup columns for entry
      colPlayer = .Cols(0)
      With colPlayer
        .DataType = GetType(Integer)
        .Caption = "Player"
        .TextAlign = TextAlignEnum.LeftTop
        .TextAlignFixed = .TextAlign
        .AllowEditing = False
        ' The view sorts players by name and keeps those whose Deleted flag is 0. The listing
        ' built from it becomes the column's data map, so cells store player IDs but show player
        ' entries.
        Dim dv As DataView = New DataView(m_objPlayers.GetDataTable)
        dv.Sort = "LastName, FirstName, MiddleName"
        dv.RowFilter = "Deleted = 0"
        Dim clt As CPlayerListing = New CPlayerListing(dv)
        ' The read-only player column takes the header back color so it reads as a label rather
        ' than an input.
        .StyleDisplay.BackColor = grdPoints.Styles.Fixed.BackColor
        .DataMap = clt
      End With
      colPlayer = Nothing

      colValue = .Cols(GARMEREXGridColumns.ValueDisplay)
      With colValue
        .DataType = GetType(Decimal)
        .Caption = "Points"
        ' This is the starting format only; HandleFormatChange replaces it when the type or
        ' decimal places change.
        .Format = "0.000"
        .Width = 100
      End With
      colValue = Nothing

      'adjust col1 for the vert scroll bar
      Functions.SizeOneColumn(grdPoints, 0)

      .Redraw = True
    End With
    grd = Nothing
  End Sub
  Private Sub PopulateGrid()

    Dim grd As C1FlexGrid = grdPoints
    With grd
      .Redraw = False
      ' Rows are sized up front so PopulateGridRow writes into existing rows; for example, three
      ' bonus rows give four grid rows, with data in rows 1 to 3.
      .Rows.Count = .Rows.Fixed + m_dtBonus.Rows.Count

      Dim nCurrentRow As Integer = .Rows.Fixed
      For Each dr As DataRow In m_dtBonus.Rows
        PopulateGridRow(nCurrentRow, _
                     Convert.ToInt32(dr.Item("PlayerID")), _
                     Convert.ToDecimal(dr.Item("Value")))
        nCurrentRow += 1
      Next

      .Redraw = True
    End With
    grd = Nothing
  End Sub
  Private Sub PopulateGridRow(ByVal nRow As Integer, ByVal nID As Integer, ByVal decValue As Decimal)

    Dim objPlayer As CPlayer = m_objPlayers.Find(nID, TPPPlayerFindMethod.ID)

    With grdPoints
      Dim r As Row = .Rows(nRow)
      ' Column 0 holds the raw player ID and the data map turns it into display text.
      r.Item(0) = nID
      r.Item(1) = decValue
      r = Nothing
    End With

  End Sub
  Private Sub SelectPlayers()
    Dim fSelect As frmSelectPlayer
    Dim bOK As Boolean

    ' IDs read from the grid's ID column are handed to the picker as already selected.
    Dim alreadySelected As Integer() = Functions.SelectedToArray(grdPoints, GARMEREXGridColumns.ID, False)
    fSelect = New frmSelectPlayer(m_objTPP, m_objPlayers, alreadySelected)
    bOK = SetupModalDialog(fSelect, False, Me) = DialogResult.OK
    Application.DoEvents()
    If bOK Then
      Dim list As Integer() = fSelect.PlayerIDs
      If list IsNot Nothing AndAlso list.Length > 0 Then
        With grdPoints
          Dim row As Integer
          Dim ID As Integer
          .Redraw = False
          'remove any unselected players
          row = .Rows.Fixed
          ' A While loop is used because Remove shifts later rows up, so the index advances only
          ' past kept rows. For example, with IDs 5, 7 and 9 and a list holding only 7, rows for 5
          ' and 9 are removed and Count ends at 2.
          While row < .Rows.Count
            ID = Convert.ToInt32(.Item(row, 0))
            If Array.IndexOf(list, ID) < 0 Then
              .Rows.Remove(row)
            Else
              row += 1
            End If
          End While
          'add selected players
          For Each ID In list
            ' FindRow gives a value below Rows.Fixed when the ID is absent, and a new row with
            ' value 0 is appended. Players already present keep their entered values.
            row = .FindRow(ID, .Rows.Fixed, 0, False)
            If row < .Rows.Fixed Then
              row = .Rows.Count
              .Rows.Count += 1
              .Item(row, 0) = ID
              .Item(row, 1) = 0
            End If
          Next ID
          .AutoSizeRows()
          .Redraw = True
        End With
        StartEditing()
      Else
        ' Confirming the picker with no players clears every data row.
        grdPoints.Rows.Count = grdPoints.Rows.Fixed
      End If
    End If
    ' The picker is closed and disposed whether or not the user confirmed.
    fSelect.Close()
    fSelect.Dispose()
    fSelect = Nothing
  End Sub
  Private Function Save() As Boolean
    modTPPMerchandise.SetWaitCursor(True)
    ' One row per grid data row is added to the table from CSeasonPointsSetup.BonusDataTable, and
    ' that table then replaces m_dtBonus rather than the old table's rows being edited.
    Dim dtBonus As DataTable = CSeasonPointsSetup.BonusDataTable

    With grdPoints
      Dim nRow As Integer
      For nRow = .Rows.Fixed To .Rows.Count - 1
        With .Rows(nRow)
          Dim dr As DataRow = dtBonus.NewRow
          dr.Item("PlayerID") = Convert.ToInt32(.Item(0))
          dr.Item("Value") = Convert.ToDecimal(.Item(1))
          dtBonus.Rows.Add(dr)
        End With
      Next
    End With

    m_dtBonus = dtBonus
    modTPPMerchandise.SetWaitCursor(False)
    ' Save always returns True, so OK always closes the dialog.
    Return True
  End Function
  Private Sub HandleFormatChange()
    'change the display
    Dim nType As TPPPrizeTypes
    nType = Me.DisplayType

    Select Case nType
      Case TPPPrizeTypes.Points
        ' The Points format comes from ValueFormatted with the current decimal places, and Dollars
        ' uses the .NET currency format "C". Any other type leaves the format unchanged.
        grdPoints.Cols(1).Format = CPrizeDistributionDetail.ValueFormatted(0, TPPPrizeTypes.Points, Me.DecimalPlaces)
      Case TPPPrizeTypes.Dollars
        grdPoints.Cols(1).Format = "C"
    End Select

    ' Decimal places do not apply to currency, so the box and its label are disabled for Dollars.
    txtDecimal.Enabled = nType <> TPPPrizeTypes.Dollars
    lblDecimal.Enabled = nType <> TPPPrizeTypes.Dollars

  End Sub
#End Region
#Region " Public Properties and Methods "
  Public Function DisplayType() As TPPPrizeTypes
    ' With nothing selected the display falls back to Points; otherwise the combo text is parsed
    ' as a TPPPrizeTypes name.
    If cboType.SelectedIndex >= 0 Then
      Return CType([Enum].Parse(GetType(TPPPrizeTypes), cboType.Value), TPPPrizeTypes)
    Else
      Return TPPPrizeTypes.Points
    End If
  End Function
  Public Function DecimalPlaces() As Integer
    Dim dec As Double

    ' Integer style accepts whole numbers with an optional sign and surrounding spaces. For
    ' example "2" gives 2, while "2.5" or empty text gives 0.
    If Double.TryParse(txtDecimal.Text, Globalization.NumberStyles.Integer, _
                        Globalization.CultureInfo.CurrentCulture, dec) Then
      Return Convert.ToInt32(dec)
    Else
      Return 0
    End If
  End Function
  ''' <summary>
  ''' Returns the table passed to the constructor until OK saves, then the rebuilt table.
  ''' </summary>
  Public Function Bonus() As DataTable
    Return m_dtBonus
  End Function
#End Region
#Region " Event Handlers "
  Private Sub grdPoints_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPoints.RowColChange
    ' Every cell move forces the current column to the value column and opens its editor, so the
    ' player column is never edited.
    grdPoints.Col = GARMEREXGridColumns.ValueDisplay
    StartEditing()
  End Sub
  Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    If Save() Then
      ' Setting DialogResult closes the modal form with OK.
      Me.DialogResult = DialogResult.OK
    End If
  End Sub
  Private Sub cmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelect.Click
    SelectPlayers()
  End Sub
  Private Sub cboType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboType.SelectedIndexChanged
    If cboType.SelectedIndex >= 0 Then
      HandleFormatChange()
    End If
  End Sub
  Private Sub txtDecimal_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDecimal.Validated
    ' Validated fires after focus leaves the box, so the grid is reformatted once the entry is
    ' finished.
    HandleFormatChange()
  End Sub
#End Region
End Class
