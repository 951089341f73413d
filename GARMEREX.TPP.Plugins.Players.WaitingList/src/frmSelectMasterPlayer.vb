' Shows a grid of master players who can still be added to the tournament's waiting list and lets
' the user pick one. The constructor hands everything to SetupForm, which stores the collections,
' builds the columns, restores the saved filter, fills the grid and then hides rows that fail the
' filter. Changing the filter afterwards re-runs the row hiding and saves the new choice. The
' Player property maps the selected row back to a master player through the hidden PlayerID
' column. m_bLoading separates setup from user-driven filter changes.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.FlexGrid.Functions
Imports GARMEREX.Infrastructure.Utilities.General

''' <summary>
''' Picks the statistic column. Only Age, GARMEREXNumber, LocalNumber and EntryNumber give it a
''' caption and values.
''' </summary>
Public Enum GHINTPlayerFromMasterColumns
   PlayerID
   Name
   GARMEREXNumber
   LocalNumber
   EntryNumber
   Age
   TPPID
   Member
   Gender
End Enum
Public Class frmSelectMasterPlayer
   Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region "Private Declarations"
   ''' <summary>
   ''' The member order fixes the grid column indexes. Because Cols.Fixed is 0, PlayerID is column
   ''' 0, and the six members must match mc_nCols.
   ''' </summary>
   Private Enum GARMEREXGridColumns
      PlayerID
      Name
      GARMEREXNumber
      Statistic
      Member
      Gender
   End Enum

   Private m_objMasterPlayers As CPlayers
   Private m_objTPP As TPPWaitingList
   Private m_objTournamentPlayers As CTournamentPlayers
   ''' <summary>
   ''' True only while SetupForm runs, so that loading or presetting cboFilter does not fire
   ''' FilterRows or overwrite the saved preference before the grid has rows.
   ''' </summary>
   Private m_bLoading As Boolean
   Private m_objWaitingList As CTournamentWaitingList
   ''' <summary>
   ''' Chooses which value fills the Statistic column and which caption it gets.
   ''' </summary>
   Private m_nCol As GHINTPlayerFromMasterColumns

   ''' <summary>
   ''' Must equal the number of GARMEREXGridColumns members, or some column indexes would fall
   ''' outside the grid.
   ''' </summary>
   Private Const mc_nCols As Integer = 6

#End Region

   Public Sub New(ByVal objTournamentPlayers As CTournamentPlayers, ByVal objMasterPlayers As CPlayers, _
         ByVal nCol As GHINTPlayerFromMasterColumns, ByVal objWaitingList As CTournamentWaitingList, _
         ByVal objTPP As TPPWaitingList)

      MyBase.New()
      'This call is required by the Windows Form Designer.
      InitializeComponent()

      'Add any initialization after the InitializeComponent() call.
      SetupForm(objTPP, objTournamentPlayers, objMasterPlayers, objWaitingList, nCol)

   End Sub

#Region "Public Interface"
   Public ReadOnly Property Player() As CPlayer
      Get
         ' Rows.Fixed is 1, so row 0 is the header and any Row below 1 means no player is
         ' selected.
         If grdPlayer.Row >= grdPlayer.Rows.Fixed Then
            ' The PlayerID column matches its row even after sorting, because whole rows move together.
            ' When no data row is selected the property returns Nothing.
            Return m_objMasterPlayers.Find(Integer.Parse(grdPlayer(grdPlayer.Row, GARMEREXGridColumns.PlayerID).ToString), _
               TPPPlayerFindMethod.ID)
         End If
      End Get
   End Property
#End Region

   Private Sub SetupForm(ByVal objTPP As TPPWaitingList, ByVal objTournamentPlayers As CTournamentPlayers, _
         ByVal objMasterPlayers As CPlayers, ByVal objWaitingList As CTournamentWaitingList, _
         ByVal nCol As GHINTPlayerFromMasterColumns)

      SetWaitCursor(True)

      m_objMasterPlayers = objMasterPlayers
      m_objTPP = objTPP
      m_objTournamentPlayers = objTournamentPlayers
      ' m_nCol must be set before SetupGrid, which reads it to caption the Statistic column.
      m_nCol = nCol
      m_objWaitingList = objWaitingList

      ' SetupGrid must run before PopulateGrid because it sets the column count and the data types
      ' that the filled cells rely on.
      SetupGrid()

      ' Raised before the combo is loaded and preset, so cboFilter_SelectedIndexChanged skips its
      ' work during setup.
      m_bLoading = True
      cboFilter.LoadFromEnum(GetType(TPPPlayerFilter), True)

      Dim strValue As String

      strValue = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.PlayerListFilterFromMaster)
      ' The saved value is applied only when it is non-empty and names an item in the combo;
      ' otherwise the combo keeps the choice LoadFromEnum left.
      If Not strValue Is Nothing AndAlso strValue.Length > 0 AndAlso Not cboFilter.FindItem(strValue) Is Nothing Then
         cboFilter.Value = strValue
      End If

      PopulateGrid()
      ' Filtering runs after population so that it sees every eligible row.
      FilterRows()

      ' OK starts enabled only if at least one player row exists and one is selected.
      cmdOK.Enabled = (grdPlayer.Rows.Count > grdPlayer.Rows.Fixed And grdPlayer.Row >= grdPlayer.Rows.Fixed)
      m_bLoading = False

      SetWaitCursor(False)

   End Sub

   Private Function GetPlayerFilterOption() As TPPPlayerFilter
      ' The combo value is parsed as a TPPPlayerFilter member name, so it must be one of the names
      ' LoadFromEnum loaded.
      Return CType([Enum].Parse(GetType(TPPPlayerFilter), cboFilter.Value), TPPPlayerFilter)
   End Function

   ' Purpose : Indicates whether or not the player in the indicate row meets the filter
   '           option specified.
   Private Function FilterExistingRow(ByVal nFilter As TPPPlayerFilter, ByVal nRow As Integer) As Boolean

      Dim blnMember As Boolean
      Dim nGender As TPPGender

      With grdPlayer
         blnMember = Convert.ToBoolean(.Item(nRow, GARMEREXGridColumns.Member))
         ' PopulateGrid stores Gender as the enum name, so it is parsed back here to feed
         ' PlayerFilterIsOK.
         nGender = CType([Enum].Parse(GetType(TPPGender), .Item(nRow, GARMEREXGridColumns.Gender).ToString), TPPGender)

         FilterExistingRow = PlayerFilterIsOK(blnMember, nGender, nFilter)
      End With
   End Function

   Private Sub FilterRows()

      Dim nFilter As TPPPlayerFilter = GetPlayerFilterOption()
      Dim R As Integer
      Dim row As Integer
      Dim blnOK As Boolean

      With grdPlayer
         .Redraw = False
         ' Rows are hidden rather than removed, so a wider filter later can show them again
         ' without repopulating.
         For R = .Rows.Fixed To .Rows.Count - 1
            blnOK = FilterExistingRow(nFilter, R)
            .Rows(R).Visible = blnOK
         Next

         ' If the selected row was just hidden, selection moves to the first visible row. If no
         ' row is visible, Row stays on the hidden row.
         If .Row >= .Rows.Fixed Then
            If Not .Rows(.Row).Visible Then
               For row = .Rows.Fixed To .Rows.Count - 1
                  If .Rows(row).Visible Then
                     .Row = row
                     Exit For
                  End If
               Next row
            End If
         End If

         ' Scrolls when the selected row sits at or beyond either edge of the view, bringing it to
         ' the top.
         If .Row <= grdPlayer.TopRow OrElse .Row >= .BottomRow Then
            .TopRow = .Row
         End If
         .Redraw = True
      End With

   End Sub

   Private Sub SetupGrid()
      Dim col As C1.Win.C1FlexGrid.Column
      Dim style As C1.Win.C1FlexGrid.CellStyle

      With grdPlayer
         .Redraw = False
         ' One header row and no fixed columns, so data rows start at index 1 and column indexes
         ' equal the enum values.
         .Rows.Fixed = 1
         .Rows.Count = 1
         .Cols.Fixed = 0
         .Cols.Count = mc_nCols
         .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
         .AllowDrop = False
         .AllowEditing = False
         .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
         .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
         .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
         .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
         .ShowSort = True
         .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row
         .ExtendLastCol = True

         style = .Styles.Focus
         style.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
         style.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)

         style = Nothing

         ' PlayerID is hidden but kept, because the Player property reads it to find the chosen
         ' player.
         col = .Cols(GARMEREXGridColumns.PlayerID)
         col.Visible = False
         col.DataType = GetType(System.Int32)
         col = Nothing

         col = .Cols(GARMEREXGridColumns.GARMEREXNumber)
         col.Visible = False
         col.DataType = GetType(System.Int32)
         col = Nothing

         col = .Cols(GARMEREXGridColumns.Statistic)
         col.DataType = GetType(System.Int32)
         ' Other m_nCol values leave the Statistic caption empty.
         Select Case m_nCol
            Case GHINTPlayerFromMasterColumns.Age
               col.Caption = "Age"
            Case GHINTPlayerFromMasterColumns.GARMEREXNumber
               col.Caption = "GARMEREX Number"
            Case GHINTPlayerFromMasterColumns.LocalNumber
               col.Caption = "Local Number"
            Case GHINTPlayerFromMasterColumns.EntryNumber
               col.Caption = "Entry Number"
            Case Else
         End Select
         col.Width = 80
         col = Nothing

         col = .Cols(GARMEREXGridColumns.Name)
         col.DataType = GetType(System.String)
         col.Caption = "Name"
         col.Style.WordWrap = True
         col = Nothing

         col = .Cols(GARMEREXGridColumns.Member)
         col.DataType = GetType(System.Boolean)
         col.Visible = False
         col = Nothing

         col = .Cols(GARMEREXGridColumns.Gender)
         col.DataType = GetType(System.String)
         col.Visible = False
         col = Nothing

         ' Repeated in grdPlayer_Resize so the Name column is resized whenever the grid changes
         ' size.
         SizeOneColumn(grdPlayer, GARMEREXGridColumns.Name)

         .Redraw = True
      End With

   End Sub

   Private Sub PopulateGrid()

      Dim nGender As TPPGender
      Dim tmpPlayer As CPlayer
      Dim tmpTournamentPlayer As CTournamentPlayer
      Dim blnAllGenders As Boolean
      Dim objHash As Hashtable
      Dim dtBD As DateTime
      Dim objWaitingListPlayer As CTournamentWaitingListPlayer
      Dim c As Integer
      Dim statistic As Integer
      Dim nRow As Integer

      nGender = m_objTPP.Tournament.Gender
      ' A Mixed tournament lists players of every gender; otherwise only players matching the
      ' tournament gender are listed.
      blnAllGenders = (nGender = TPPGender.Mixed)

      With grdPlayer
         .Redraw = False
         ' Sized for every master player plus the header, then trimmed to the rows actually
         ' filled.
         .Rows.Count = m_objMasterPlayers.Count + 1

         ' Indexes tournament players by PlayerID for quick membership checks; Hashtable.Add
         ' throws if two entries share a PlayerID.
         objHash = New Hashtable
         For Each tmpTournamentPlayer In m_objTournamentPlayers
            objHash.Add(tmpTournamentPlayer.Player.PlayerID, tmpTournamentPlayer)
         Next

         nRow = .Rows.Fixed
         For c = 0 To m_objMasterPlayers.Count - 1
            tmpPlayer = m_objMasterPlayers(c)
            ' The Hashtable indexer gives Nothing when the player is not entered in the
            ' tournament.
            tmpTournamentPlayer = objHash(tmpPlayer.PlayerID)
            objWaitingListPlayer = m_objWaitingList.Find(tmpPlayer.PlayerID, TPPTournamentWLFind.PlayerID)
            ' Deleted players, players already entered, and players already on the waiting list
            ' are all left out.
            If Not (tmpPlayer.Deleted) AndAlso tmpTournamentPlayer Is Nothing AndAlso objWaitingListPlayer Is Nothing Then
               If blnAllGenders OrElse tmpPlayer.Gender = nGender Then
                  .Item(nRow, GARMEREXGridColumns.PlayerID) = tmpPlayer.PlayerID
                  .Item(nRow, GARMEREXGridColumns.Name) = tmpPlayer.NameFull
                  .Item(nRow, GARMEREXGridColumns.GARMEREXNumber) = tmpPlayer.GARMEREXNumber
                  .Item(nRow, GARMEREXGridColumns.Gender) = tmpPlayer.Gender.ToString
                  .Item(nRow, GARMEREXGridColumns.Member) = tmpPlayer.Member

                  Select Case m_nCol
                     Case GHINTPlayerFromMasterColumns.EntryNumber
                        statistic = tmpPlayer.EntryNumber

                     Case GHINTPlayerFromMasterColumns.Age
                        dtBD = tmpPlayer.Birthdate
                        ' Birthdates on or before 12/31/1899, such as an unset DateTime, count as
                        ' unknown and give a statistic of 0.
                        If dtBD > #12/31/1899# Then
                           statistic = CalculateAge(dtBD)
                        Else
                           statistic = 0
                        End If

                     Case GHINTPlayerFromMasterColumns.GARMEREXNumber
                        statistic = tmpPlayer.GARMEREXNumber

                     Case GHINTPlayerFromMasterColumns.LocalNumber
                        statistic = tmpPlayer.LocalNumber

                  End Select

                  ' Zero or negative values leave the cell blank, so an unknown age shows as empty
                  ' rather than 0.
                  If statistic > 0 Then
                     .Item(nRow, GARMEREXGridColumns.Statistic) = statistic
                  Else
                     .Item(nRow, GARMEREXGridColumns.Statistic) = Nothing
                  End If

                  nRow += 1

               End If
            End If
         Next

         ' For example, 50 master players with 12 eligible gives Rows.Count 13: the header plus 12
         ' filled rows, dropping the unused ones.
         .Rows.Count = nRow
         ' Sorting moves whole rows, which keeps each PlayerID beside its name.
         .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Name)
         .AutoSizeRows()
         .Redraw = True
      End With

   End Sub

   Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
      ' Setting DialogResult closes the form when it is shown modally.
      Me.DialogResult = DialogResult.OK
   End Sub

   Private Sub grdPlayer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPlayer.Resize
      SizeOneColumn(grdPlayer, GARMEREXGridColumns.Name)
   End Sub

   Private Sub cboFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFilter.SelectedIndexChanged
      ' During setup this is skipped. Afterwards it re-filters the rows and saves the filter as
      ' its enum name, which SetupForm restores the next time the form opens.
      If Not m_bLoading Then
         FilterRows()
         TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.PlayerListFilterFromMaster) = GetPlayerFilterOption.ToString
      End If
   End Sub
End Class
