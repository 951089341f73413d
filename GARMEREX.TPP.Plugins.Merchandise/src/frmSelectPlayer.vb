' Runs a dialog where the user moves players between an available list and a selected list in a
' two-list selection grid, and then hands back the IDs of the selected players. Setup builds the
' grid columns and splits non-deleted players into the two lists. It then loads the two combos,
' restores the saved filter and applies it. Changing the filter hides available rows by membership
' and gender and saves the choice as a global preference. Changing the "show" combo swaps which
' single number column is visible and sorts by it. Every grid access uses GARMEREXGridColumns
' values as column indexes, so the enum order and SetupGrid's column order must stay the same.
Imports System.ComponentModel
Imports GARMEREX.Infrastructure.Controls.Grid

Partial Public Class frmSelectPlayer
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom
#Region " Windows Form Designer generated code "

	''' <summary>
	''' nIDs holds the IDs of players that start in the selected list. SetupForm must run after
	''' InitializeComponent because it works on the designer's controls.
	''' </summary>
	Public Sub New(ByVal objTPP As TPPMerchandise, ByVal objPlayers As BusinessLayer.CPlayers, ByVal nIDs As Integer())

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		SetupForm(objTPP, objPlayers, nIDs)

    End Sub

#End Region

#Region " Member Variables "
	Private m_objPlayers As BusinessLayer.CPlayers
    Private m_objTPP As TPPMerchandise
    ''' <summary>
    ''' True only while SetupForm runs. This stops cboFilter_SelectedIndexChanged from refiltering,
    ''' or from overwriting the saved preference, while the combo is being loaded and set.
    ''' </summary>
    Private m_bLoading As Boolean
#End Region

#Region " Member Types "
    ''' <summary>
    ''' GetPlayerFilterOption parses the combo value back with Enum.Parse, so combo values and the
    ''' saved preference are the member names, such as "MembersMale".
    ''' </summary>
    Private Enum TPPPlayerFilter
        <Description("<All>")> All
        <Description("Members Only")> Members
        <Description("Male Members Only")> MembersMale
        <Description("Female Members Only")> MembersFemale
        <Description("Guests Only")> Guests
        <Description("Male Guests Only")> GuestsMale
        <Description("Female Guests Only")> GuestsFemale
    End Enum

    ''' <summary>
    ''' Each value is the index of a grid column. cboShow_SelectedIndexChanged casts a column index
    ''' back to this enum, so adding or reordering columns in SetupGrid needs the same change here.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        PlayerID
        Name
        GARMEREXNumber
        LocalNumber
        EntryNumber
        Age
        Member
        Gender
    End Enum
#End Region

#Region " Form Methods "
    ''' <summary>
    ''' The order matters here. Columns must exist before rows are filled, and FilterRows is called
    ''' explicitly because m_bLoading suppresses the filter handler. cboShow's handler is not
    ''' guarded, so setting its SelectedIndex in PopulateCombo can already hide columns and sort.
    ''' </summary>
    Private Sub SetupForm(ByVal objTPP As TPPMerchandise, ByVal objPlayers As BusinessLayer.CPlayers, ByVal nIDs As Integer())
        m_bLoading = True
        SetWaitCursor(True)
        m_objPlayers = objPlayers
        m_objTPP = objTPP
        SetupGrid()
        PopulateGrid(nIDs)
        cboFilter.LoadFromEnum(GetType(TPPPlayerFilter), True)
        PopulateCombo()

        Dim strFilter As String = GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.Season_Long_ManualEntry_SelectPlayerFilter)
        ' A saved value that no longer matches any item is ignored, and the combo is left as it
        ' was loaded.
        If cboFilter.FindItem(strFilter) IsNot Nothing Then
            cboFilter.Value = strFilter
        End If
        FilterRows()
        SetWaitCursor(False)
        m_bLoading = False
    End Sub
    ''' <summary>
    ''' Reads the hidden Member and Gender columns of an available row. Gender is stored as the enum
    ''' name string in PopulateGrid and parsed back here.
    ''' </summary>
    Private Function FilterExistingRow(ByVal nFilter As TPPPlayerFilter, ByVal nRow As Integer) As Boolean
        Dim bOK As Boolean
        With gsPlayer.Available
            Dim bMember As Boolean = CBool(.Item(nRow, GARMEREXGridColumns.Member))
            Dim nGender As GARMEREX.TPP.Infrastructure.TPPGender = CType([Enum].Parse(GetType(GARMEREX.TPP.Infrastructure.TPPGender), .Item(nRow, GARMEREXGridColumns.Gender).ToString), GARMEREX.TPP.Infrastructure.TPPGender)
            bOK = PlayerFilterIsOK(bMember, nGender, nFilter)
        End With
        Return bOK
    End Function
    Private Function GetPlayerFilterOption() As TPPPlayerFilter
        Return CType([Enum].Parse(GetType(TPPPlayerFilter), cboFilter.Value), TPPPlayerFilter)
    End Function
    ''' <summary>
    ''' Counts only visible available rows, so rows hidden by the filter are not included in the
    ''' label.
    ''' </summary>
    Private Sub SetAvailableCount()
        With gsPlayer.Available
            Dim nCount As Integer
            For i As Integer = 0 To .Count - 1
                If .Visible(i) Then nCount += 1
            Next
            lblAvailableCount.Text = nCount.ToString
        End With
    End Sub
    ''' <summary>
    ''' Only the available list is filtered, so selected players stay visible whatever the filter
    ''' is. Turning Redraw off avoids a repaint for each row.
    ''' </summary>
    Private Sub FilterRows()
        Dim nFilter As TPPPlayerFilter = GetPlayerFilterOption()
        With gsPlayer
            .Redraw = False
            With .Available
                For Each row As SelectionItem In gsPlayer.Available
                    row.Visible = FilterExistingRow(nFilter, row.Index)
                Next
            End With
            SetAvailableCount()
            .Redraw = True
        End With
    End Sub
    Private Sub PopulateCombo()
        With cboShow
            ' The second argument is the enum member name, which cboShow_SelectedIndexChanged
            ' parses back into a column index.
            .AddItem("GARMEREX Number", GARMEREXGridColumns.GARMEREXNumber.ToString)
            .AddItem("Local Number", GARMEREXGridColumns.LocalNumber.ToString)
            .AddItem("Entry Number", GARMEREXGridColumns.EntryNumber.ToString)
            .AddItem("Age", GARMEREXGridColumns.Age.ToString)
            .SelectedIndex = 0
        End With
    End Sub
    ''' <summary>
    ''' Adds eight columns in GARMEREXGridColumns order. PlayerID, Member and Gender are hidden and
    ''' only carry data for PlayerIDs and filtering.
    ''' </summary>
    Private Sub SetupGrid()
        With gsPlayer
            Dim col As SelectionColumn

            col = .Columns.Add(GetType(System.Int32))
            col.Visible = False

            col = .Columns.Add(GetType(System.String), "Player")
            col.Width = 220

            col = .Columns.Add(GetType(Integer), "GARMEREX No.")
            col.Width = 60

            col = .Columns.Add(GetType(Integer), "Local No.")
            col.Width = 60

            col = .Columns.Add(GetType(Integer), "Entry No.")
            col.Width = 60

            col = .Columns.Add(GetType(Integer), "Age")
            col.Width = 60

            col = .Columns.Add(GetType(System.Boolean))
            col.Visible = False

            col = .Columns.Add(GetType(System.String))
            col.Visible = False
        End With
    End Sub
    Private Sub PopulateGrid(ByVal nIDs As Integer())
        With gsPlayer
            .Redraw = False
            ' Both lists are first sized for every player, then shrunk to the rows actually
            ' filled. For example, 10 players with 2 deleted and 3 IDs in nIDs give Selected.Count
            ' 3 and Available.Count 5.
            .Selected.Count = m_objPlayers.Count
            .Available.Count = m_objPlayers.Count
            Dim nAvailableCount, nSelectedCount As Integer
            For Each objPlayer As BusinessLayer.CPlayer In m_objPlayers
                If Not objPlayer.Deleted Then
                    Dim strGARMEREXNumber, strLocalNumber, strAge As String
                    ' A number of zero is shown as a blank cell rather than "0".
                    If objPlayer.GARMEREXNumber = 0 Then strGARMEREXNumber = Nothing Else strGARMEREXNumber = objPlayer.GARMEREXNumber.ToString
                    If objPlayer.LocalNumber = 0 Then strLocalNumber = Nothing Else strLocalNumber = objPlayer.LocalNumber.ToString
                    Dim dtBirthdate As Date = objPlayer.Birthdate
                    ' A birthdate at or before gc_dtDateNull is treated as unknown and shown as
                    ' age "0".
                    If dtBirthdate <= gc_dtDateNull Then strAge = "0" Else strAge = GARMEREX.Infrastructure.Utilities.General.CalculateAge(dtBirthdate).ToString
                    Dim arrData As Object() = {objPlayer.PlayerID, objPlayer.NameFull, strGARMEREXNumber, strLocalNumber, objPlayer.EntryNumber, strAge, objPlayer.Member, objPlayer.Gender.ToString}
                    ' A player goes to the selected list when their ID appears anywhere in nIDs;
                    ' this is a linear search for each player.
                    If Array.IndexOf(nIDs, objPlayer.PlayerID) >= 0 Then
                        .Selected.Item(nSelectedCount) = arrData
                        nSelectedCount += 1
                    Else
                        .Available.Item(nAvailableCount) = arrData
                        nAvailableCount += 1
                    End If
                End If
            Next
            .Selected.Count = nSelectedCount
            .Available.Count = nAvailableCount
            .Redraw = True
        End With
    End Sub
    ''' <summary>
    ''' Returns Nothing, not an empty array, when no player is selected, because the Get ends
    ''' without a Return. The IDs come back as Objects and are converted one by one.
    ''' </summary>
    Public ReadOnly Property PlayerIDs() As Integer()
        Get
            Dim nIDs As Object() = gsPlayer.Selected.ToArrayID(GARMEREXGridColumns.PlayerID)
            If nIDs IsNot Nothing AndAlso nIDs.Length > 0 Then
                Dim nResults As Integer() = New Integer(nIDs.Length - 1) {}
                For i As Integer = 0 To nIDs.Length - 1
                    nResults(i) = Convert.ToInt32(nIDs(i))
                Next
                Return nResults
            End If
        End Get
    End Property

    ''' <summary>
    ''' All accepts everyone, and the other filters test membership and, where named, gender. A
    ''' gender that is neither Male nor Female passes only All, Members or Guests.
    ''' </summary>
    Private Function PlayerFilterIsOK(ByVal bMember As Boolean, ByVal nGender As GARMEREX.TPP.Infrastructure.TPPGender, ByVal nFilter As TPPPlayerFilter) As Boolean
        Dim bOK As Boolean
        Select Case nFilter
            Case TPPPlayerFilter.All : bOK = True
            Case TPPPlayerFilter.Guests : bOK = (Not bMember)
            Case TPPPlayerFilter.GuestsFemale : bOK = ((Not bMember) AndAlso (nGender = GARMEREX.TPP.Infrastructure.TPPGender.Female))
            Case TPPPlayerFilter.GuestsMale : bOK = ((Not bMember) AndAlso (nGender = GARMEREX.TPP.Infrastructure.TPPGender.Male))
            Case TPPPlayerFilter.Members : bOK = bMember
            Case TPPPlayerFilter.MembersFemale : bOK = (bMember AndAlso (nGender = GARMEREX.TPP.Infrastructure.TPPGender.Female))
            Case TPPPlayerFilter.MembersMale : bOK = (bMember AndAlso (nGender = GARMEREX.TPP.Infrastructure.TPPGender.Male))
        End Select
        Return bOK
    End Function
#End Region

#Region " Event Methods "
    ''' <summary>
    ''' Only closes the dialog with OK. The caller reads PlayerIDs afterwards.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub
    ''' <summary>
    ''' Raised when rows move between the lists, so both count labels are refreshed.
    ''' </summary>
    Private Sub gsPlayer_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles gsPlayer.Change
        SetAvailableCount()
        lblSelectedCount.Text = gsPlayer.Selected.Count.ToString
    End Sub
    ''' <summary>
    ''' Persists the member name of the chosen filter, which is what SetupForm later matches against
    ''' the combo items.
    ''' </summary>
    Private Sub cboFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFilter.SelectedIndexChanged
        If m_bLoading Then Exit Sub
        FilterRows()
        GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.Season_Long_ManualEntry_SelectPlayerFilter) = GetPlayerFilterOption().ToString
    End Sub
    Private Sub cboShow_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboShow.SelectedIndexChanged
        ' Every column except PlayerID and Name is hidden unless it is the chosen one. Member and
        ' Gender stay hidden because they are never offered in cboShow. The grid is then sorted
        ' ascending on the visible number column.
        Dim nSort As GARMEREXGridColumns = CType([Enum].Parse(GetType(GARMEREXGridColumns), cboShow.Value), GARMEREXGridColumns)
        With gsPlayer
            For i As Integer = 0 To .Columns.Count - 1
                Dim nCurrent As GARMEREXGridColumns = CType(i, GARMEREXGridColumns)
                Select Case nCurrent
                    Case GARMEREXGridColumns.PlayerID, GARMEREXGridColumns.Name 'Skip
                    Case Else
                        If nCurrent = nSort Then
                            .Columns.Visible(i) = True
                        Else
                            .Columns.Visible(i) = False
                        End If
                End Select
            Next
            .Columns.Sort(GARMEREXSelectionSortFlags.Ascending, CType(nSort, Integer))
        End With
    End Sub
#End Region

End Class
