Option Strict On
Option Explicit On

Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer

''' <summary>
''' Form that pops up when the user wants to replace a player inside the tournament.  The user will be able
''' to select which player they want to add to that tournament from the rest of the players found inside the
''' master player list.  
''' </summary>
Public Class frmPlayerSelect
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Private m_objMasterPlayers As CPlayers          'master player list
    Private m_objPlayerReplace As CTournamentPlayer 'player to be replaced by a master list player
    Private m_objTournamentPlayers As CTournamentPlayers ' all the players currently inside the tournament (helps filter the dialog so the replacement player is not already inside the tournament)
    Private m_bLoading As Boolean = False           ' setup flag that is true be populating the grid with players
    '
    ' We assume that the column order in the grid indicates the sorting order that the user wants.
    ' We also assume that column 0 is always hidden and contains the TPP PlayerID.
    ' Column 2 (GARMEREX Number) is always hidden and contains the GARMEREX Number.
    Private m_nCol As GHINTPlayerFromMasterColumns

    ''' <summary>
    ''' Must match the number of GARMEREXGridColumns members, since the grid is sized from this
    ''' value.
    ''' </summary>
    Private Const mc_nCols As Integer = 6

    ''' <summary>
    ''' Each value is the grid column index for that field.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        PlayerID = 0 ' PlayerID; ALWAYS INVISIBLE
        Name = 1 ' Name of Player (string)
        GARMEREXNumber = 2 ' GARMEREX Number of player (string); ALWAYS INVISIBLE
        Statistic = 3 ' Statistic (integer; the value chosen by the caller)
        Member = 4 ' Member? (boolean); ALWAYS INVISIBLE
        Gender = 5 ' TPPGender (string)
    End Enum

    Public Sub New(ByVal objPlayerReplace As CTournamentPlayer, ByVal objTournamentPlayers As CTournamentPlayers, ByVal objMasterPlayers As CPlayers, ByVal nCol As GHINTPlayerFromMasterColumns)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm(objPlayerReplace, objTournamentPlayers, objMasterPlayers, nCol)

    End Sub

    '
    ' Read-Only Properties
    '
    Public ReadOnly Property HandicapIndex() As Decimal
        Get
            If Not chkCHOverride.Checked Then
                Dim decLocalHI As Decimal = txtHI.Value

                ' 
                ' Adjust the Handicap Index for 9-hole tournaments.
                '
                If decLocalHI < 999 AndAlso chk9Holes.Checked Then
                    ' A 9-hole index is doubled to an 18-hole equivalent, so 7.4 becomes 14.8.
                    ' Values of 999 or more are returned unchanged.
                    decLocalHI = decLocalHI * 2
                End If

                Return decLocalHI
            Else
                ' 999 is returned for whichever value the current mode does not use. Callers read
                ' CourseHandicapOverride to know which property holds the entry.
                Return 999
            End If
        End Get
    End Property

    Public ReadOnly Property CourseHandicap() As Integer
        Get
            If chkCHOverride.Checked Then
                ' CInt rounds half to even, so any fraction that still gets in comes out as 12 for
                ' 12.5 and 14 for 13.5.
                Return CInt(txtHI.Value)
            Else
                Return 999
            End If
        End Get
    End Property

    Public ReadOnly Property CourseHandicapOverride() As Boolean
        Get
            Return chkCHOverride.Checked
        End Get
    End Property

    Public ReadOnly Property Player() As CPlayer
        Get
            Dim nPlayerID As Integer
            Dim objPlayer As CPlayer
            With grdPlayer
                ' Without a selected player row, or when Find matches nothing, the property
                ' returns Nothing.
                If .Row >= .Rows.Fixed Then
                    ' The ID is read from the hidden column, so it stays correct after the user
                    ' re-sorts rows.
                    nPlayerID = Integer.Parse(.Item(.Row, GARMEREXGridColumns.PlayerID).ToString)
                    ' by default search the master list to see if the player is already inside the list.
                    objPlayer = m_objMasterPlayers.Find(nPlayerID, TPPPlayerFindMethod.ID)
                End If
            End With
            Return objPlayer
        End Get
    End Property

    ''' <summary>
    ''' Initializes all objects in the dialog and sets up the grid.
    ''' </summary>
    ''' <remarks>Setup the form with the correct style, headers, etc.  </remarks>
    Private Sub SetupForm(ByVal objPlayerReplace As CTournamentPlayer, ByVal objTournamentPlayers As CTournamentPlayers, ByVal objMasterPlayers As CPlayers, ByVal nCol As GHINTPlayerFromMasterColumns)

        SetWaitCursor(True)

        m_objMasterPlayers = objMasterPlayers
        m_objPlayerReplace = objPlayerReplace
        m_objTournamentPlayers = objTournamentPlayers
        m_nCol = nCol

        SetupGrid()

        ' Raised before the filter combo is loaded and its value restored, so the
        ' SelectedIndexChanged events those steps fire neither filter the grid early nor save the
        ' preference again.
        m_bLoading = True

        cboFilter.LoadFromEnum(GetType(TPPPlayerFilter), True)
        ' Deleted players are never loaded into the grid, so that filter choice would have nothing
        ' to show.
        cboFilter.RemoveItem(TPPPlayerFilter.Deleted.ToString)

        Dim strTPPPlayerFilter As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.pfsTPPPlayerListFilter)
        ' The saved filter is applied only if it names an item still in the combo. Otherwise the
        ' loaded default stays.
        If Not strTPPPlayerFilter Is Nothing AndAlso strTPPPlayerFilter.Length > 0 AndAlso Not cboFilter.FindItem(strTPPPlayerFilter) Is Nothing Then
            cboFilter.Value = strTPPPlayerFilter
        End If

        PopulateGrid()
        ' Must run after PopulateGrid, because it reads the Member and Gender cells of every row.
        FilterRows()

        ' OK starts enabled only when at least one player row exists and a player row is selected.
        cmdOK.Enabled = grdPlayer.Rows.Count > grdPlayer.Rows.Fixed And grdPlayer.Row >= grdPlayer.Rows.Fixed

        m_bLoading = False

        SetWaitCursor(False)

    End Sub

    Private Function GetPlayerFilterOption() As TPPPlayerFilter
        ' cboFilter.Value must hold a TPPPlayerFilter member name, or Enum.Parse throws.
        Return DirectCast([Enum].Parse(GetType(TPPPlayerFilter), cboFilter.Value), TPPPlayerFilter)
    End Function

    ''' <summary>
    ''' Determines whether the player in the given grid row passes the selected player filter.
    ''' </summary>
    Private Function FilterExistingRow(ByVal nFilter As TPPPlayerFilter, ByVal nRow As Integer) As Boolean
        Dim bIsMember As Boolean
        Dim nGender As TPPGender

        With grdPlayer
            bIsMember = Convert.ToBoolean(.Item(nRow, GARMEREXGridColumns.Member))
            ' The gender cell holds the enum name written by PopulateGrid, and it is parsed back
            ' here.
            nGender = DirectCast([Enum].Parse(GetType(TPPGender), .Item(nRow, GARMEREXGridColumns.Gender).ToString), TPPGender)
        End With

        Return PlayerFilterIsOK(bIsMember, nGender, False, nFilter)

    End Function

    Private Sub FilterRows()

        Dim nFilter As TPPPlayerFilter = GetPlayerFilterOption()
        Dim i As Integer

        With grdPlayer
            .Redraw = False

            ' Rows are hidden rather than removed, so a later filter change can show them again
            ' without reloading.
            For i = .Rows.Fixed To .Rows.Count - 1
                .Rows(i).Visible = FilterExistingRow(nFilter, i)
            Next

            ' Scrolls the selected row back into view when it sits at or beyond the visible edges.
            If .Row <= grdPlayer.TopRow OrElse .Row >= .BottomRow Then
                .TopRow = .Row
            End If

            .Redraw = True
        End With

    End Sub

    Private Sub SetupGrid()
        With grdPlayer
            .Redraw = False
            ' One fixed header row and no fixed columns, so data rows start at index 1.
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
            .Styles.Focus.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
            .Styles.Focus.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)

            With .Cols(GARMEREXGridColumns.PlayerID)
                .Visible = False ' Never show Player ID
                .DataType = GetType(Integer)
            End With

            With .Cols(GARMEREXGridColumns.GARMEREXNumber)
                .Visible = False ' Never Show GARMEREX Number
                .DataType = GetType(Integer)
            End With

            With .Cols(GARMEREXGridColumns.Statistic)
                .DataType = GetType(Integer)

                ' Put the statistic that we're sorting by in the caption of the column
                '
                Select Case m_nCol
                    Case GHINTPlayerFromMasterColumns.Age
                        .Caption = "Age"
                    Case GHINTPlayerFromMasterColumns.GARMEREXNumber
                        .Caption = "GARMEREX Number"
                    Case GHINTPlayerFromMasterColumns.LocalNumber
                        .Caption = "Local Number"
                    Case GHINTPlayerFromMasterColumns.EntryNumber
                        .Caption = "Entry Number"
                End Select

                .Width = 80
            End With

            With .Cols(GARMEREXGridColumns.Name)
                .DataType = GetType(String)
                .Caption = "Name"
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.Member)
                .DataType = GetType(Boolean)
                .Visible = False ' Adjust how members are viewed in grid
            End With

            With .Cols(GARMEREXGridColumns.Gender)
                .DataType = GetType(String)
                .Visible = False ' Adjust how gender are viewed in grid
            End With


            ' The Name column is sized last so it can take the width the other visible columns
            ' leave.
            Functions.SizeOneColumn(grdPlayer, GARMEREXGridColumns.Name)

            .Redraw = True

        End With
    End Sub

    Private Sub PopulateGrid()

        Dim nTournamentGender As TPPGender = g_objTournament.Gender
        Dim bIsAllGenders As Boolean = (nTournamentGender = TPPGender.Mixed)
        Dim nIndex As Integer
        Dim objPlayer As CPlayer
        Dim dtBirthdate As Date
        Dim objTournamentPlayer As CTournamentPlayer

        Dim nRow As Integer
        Dim nHashValue As Integer
        Dim objHashtable As Hashtable

        With grdPlayer
            .Redraw = False
            ' Sized for the whole master list as an upper bound, then trimmed to the rows actually
            ' filled.
            .Rows.Count = m_objMasterPlayers.Count + 1

            ' Create a hash of the PlayerIDs of the tournament players for quick lookups
            objHashtable = New Hashtable
            For Each objTournamentPlayer In m_objTournamentPlayers
                ' Hashtable.Add throws on a duplicate key, so every tournament player must have a
                ' distinct PlayerID.
                objHashtable.Add(objTournamentPlayer.Player.PlayerID, objTournamentPlayer)
            Next

            nRow = .Rows.Fixed
            For nIndex = 0 To m_objMasterPlayers.Count - 1
                objPlayer = m_objMasterPlayers(nIndex)
                ' Hashtable.Item returns Nothing for a missing key, so Nothing here means the
                ' master player is not yet in the tournament.
                objTournamentPlayer = DirectCast(objHashtable.Item(objPlayer.PlayerID), CTournamentPlayer)
                If Not objPlayer.Deleted AndAlso objTournamentPlayer Is Nothing Then
                    ' A tournament whose gender is Both lists every gender. Otherwise only
                    ' matching players are listed.
                    If bIsAllGenders OrElse objPlayer.Gender = nTournamentGender Then
                        .Item(nRow, GARMEREXGridColumns.PlayerID) = objPlayer.PlayerID
                        .Item(nRow, GARMEREXGridColumns.Name) = objPlayer.NameFull
                        .Item(nRow, GARMEREXGridColumns.GARMEREXNumber) = objPlayer.GARMEREXNumber
                        .Item(nRow, GARMEREXGridColumns.Gender) = objPlayer.Gender.ToString
                        .Item(nRow, GARMEREXGridColumns.Member) = objPlayer.Member

                        Select Case m_nCol
                            Case GHINTPlayerFromMasterColumns.EntryNumber
                                nHashValue = objPlayer.EntryNumber
                            Case GHINTPlayerFromMasterColumns.Age
                                dtBirthdate = objPlayer.Birthdate
                                ' A birthdate on or before 12/31/1899 counts as unset, so the age
                                ' shows blank.
                                If dtBirthdate > #12/31/1899# Then
                                    nHashValue = GARMEREX.Infrastructure.Utilities.General.CalculateAge(dtBirthdate)
                                Else
                                    nHashValue = 0
                                End If
                            Case GHINTPlayerFromMasterColumns.GARMEREXNumber
                                nHashValue = objPlayer.GARMEREXNumber
                            Case GHINTPlayerFromMasterColumns.LocalNumber
                                nHashValue = objPlayer.LocalNumber
                        End Select
                        ' Zero or negative statistics are stored as Nothing so the cell stays
                        ' blank. cmdOK_Click then leaves out the parentheses.
                        If nHashValue > 0 Then
                            .Item(nRow, GARMEREXGridColumns.Statistic) = nHashValue
                        Else
                            .Item(nRow, GARMEREXGridColumns.Statistic) = Nothing
                        End If
                        nRow += 1
                    End If
                End If
            Next
            .Rows.Count = nRow

            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, GARMEREXGridColumns.Name)

            ' Row heights are fitted after the fill because the Name column wraps.
            .AutoSizeRows()

            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Attempt to replace the selected player with a new player
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim nStatistic As Integer
        Dim objMessage As New Text.StringBuilder

        ' Compose the confirmation message
        With objMessage

            .Append("Would you like to replace ")
            .Append(m_objPlayerReplace.NameFull)

            Select Case m_nCol
                Case GHINTPlayerFromMasterColumns.GARMEREXNumber
                    nStatistic = m_objPlayerReplace.Player.GARMEREXNumber
                Case GHINTPlayerFromMasterColumns.LocalNumber
                    nStatistic = m_objPlayerReplace.Player.LocalNumber
                Case GHINTPlayerFromMasterColumns.Age
                    nStatistic = m_objPlayerReplace.Age
                Case GHINTPlayerFromMasterColumns.EntryNumber
                    nStatistic = m_objPlayerReplace.EntryNumber
            End Select

            ' A statistic is shown only when positive, the same rule the grid uses.
            If nStatistic > 0 Then
                .Append(" (")
                .Append(nStatistic.ToString)
                .Append(")")
            End If

            .Append(" with ")

            .Append(grdPlayer.Item(grdPlayer.Row, GARMEREXGridColumns.Name).ToString)

            If Not grdPlayer.Item(grdPlayer.Row, GARMEREXGridColumns.Statistic) Is Nothing Then
                .Append(" (")
                .Append(grdPlayer.Item(grdPlayer.Row, GARMEREXGridColumns.Statistic).ToString)
                .Append(")")
            End If

            .Append("?")

        End With

        If MessageBox.Show(objMessage.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ' Setting DialogResult closes the modal dialog. Answering No leaves it open for
            ' another choice.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub grdPlayer_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdPlayer.Resize
        ' When the form resizes, resize the main column
        Functions.SizeOneColumn(grdPlayer, GARMEREXGridColumns.Name)
    End Sub

    Private Sub cboFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilter.SelectedIndexChanged
        If Not m_bLoading Then
            FilterRows()
            ' Stores the choice so the next opening of this dialog restores it in SetupForm.
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.pfsTPPPlayerListFilter) = GetPlayerFilterOption.ToString
        End If
    End Sub

    ''' <summary>
    ''' Change the HI textbox/label if they click the checkbox that allows for CH overrides.
    ''' </summary>
    Private Sub chkCHOverride_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCHOverride.CheckedChanged
        If chkCHOverride.Checked Then
            lbHI.Text = "Crs. Handicap:"
        Else
            lbHI.Text = "Handicap Index:"
        End If

        ' The 9-hole doubling applies only to a handicap index.
        chk9Holes.Enabled = Not chkCHOverride.Checked
        ' Resets the entry on every mode switch, so an index is never read as a course handicap or
        ' the other way round.
        txtHI.Value = 999
    End Sub

    Private Sub txtHI_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtHI.KeyPress
        ' A course handicap is a whole number, so the decimal point is swallowed while the
        ' override is checked.
        If chkCHOverride.Checked AndAlso e.KeyChar = "." Then
            e.Handled = True
        End If
    End Sub

End Class
