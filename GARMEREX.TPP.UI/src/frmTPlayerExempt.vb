' Lets the user mark tournament players as exempt by moving them between the Available list (not
' exempt) and the Selected list (exempt) of the selection grid gsPlayer. SetupGrid builds the
' columns in GARMEREXGridColumns order, PopulateGrid loads g_objTournament.Players into
' column-first row arrays, and Save writes back only the rows whose list no longer matches the
' exempt flag they were loaded with. The cboShow combo picks which single extra data column is
' visible, and the choice is stored as a global preference that SetupForm reads back. m_objPlayers
' is shared between loading and saving so updates go to the same player objects the rows came
' from.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports GARMEREX.Infrastructure.Controls.Grid
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI.modGenericFunctions
Imports GARMEREX.TPP.UI.modGlobals
Imports GARMEREX.TPP.UI.modTPPFunctions

Partial Public Class frmTPlayerExempt

    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns members (16, indexes 0 to 15) and the number of
    ''' columns SetupGrid adds.
    ''' </summary>
    Private Const mc_nCols As Integer = 16

    ''' <summary>
    ''' Filled by PopulateGrid; Save finds players here by TournamentPlayerID, so it must still hold
    ''' the collection the grid rows were built from.
    ''' </summary>
    Private m_objPlayers As CTournamentPlayers

    ''' <summary>
    ''' Member order is both the order SetupGrid adds columns and the first index of the row arrays,
    ''' so TournamentPlayerID is 0 and Exempt is 15; reordering here without reordering SetupGrid
    ''' mixes up cells.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        TournamentPlayerID
        Name
        Gender
        GARMEREXNumber
        LocalNumber
        EntryNumber
        Club
        State
        SortSequence1
        SortSequence2
        SortSequence3
        SortSequence4
        SortSequenceAlpha1
        SortSequenceAlpha2
        Age
        Exempt
    End Enum

    ''' <summary>
    ''' Every name here must also exist in GARMEREXGridColumns, because
    ''' GetGARMEREXGridColumnFromShow matches them by name. The name string is also what gets saved
    ''' as the preference.
    ''' </summary>
    Private Enum PlayerShowOptions
        ''' <summary>
        ''' These underlying values differ from GARMEREXGridColumns (GARMEREXNumber is 0 here but 3
        ''' there), so conversion between the two enums must go by name, never by number.
        ''' </summary>
        <Description("GARMEREX Number")> GARMEREXNumber
        <Description("Local Number")> LocalNumber
        <Description("Entry Number")> EntryNumber
        <Description("Club Name")> Club
        <Description("State")> State
        <Description("Numeric Sort Sequence 1")> SortSequence1
        <Description("Numeric Sort Sequence 2")> SortSequence2
        <Description("Numeric Sort Sequence 3")> SortSequence3
        <Description("Numeric Sort Sequence 4")> SortSequence4
        <Description("Alpha Sort Sequence 1")> SortSequenceAlpha1
        <Description("Alpha Sort Sequence 2")> SortSequenceAlpha2
        <Description("Age")> Age
        <Description("Gender")> Gender
    End Enum

#Region " Form Functions "

    ''' <summary>
    ''' SetupForm runs from the constructor, so the player lists are loaded from the current
    ''' tournament when the form is created, not when it is shown.
    ''' </summary>
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm()
    End Sub

#End Region

    Private Sub SetCounts()
        ' Called after loading and on every grid Change, so the labels follow each move between
        ' lists.
        lblAvailableCount.Text = gsPlayer.Available.Count.ToString
        lblSelectedCount.Text = gsPlayer.Selected.Count.ToString
    End Sub

#Region " GARMEREX Grid "

    Public Sub SetupForm()
        SetWaitCursor(True)
        ' The grid columns are built before cboShow gets a value, so that GridShowColumn, reached
        ' through the combo's change handler, has columns to walk.
        SetupGrid()

        cboShow.LoadFromEnum(GetType(PlayerShowOptions), False)

        ' An empty or unknown stored value is not in the list, so it falls back to GARMEREX
        ' Number.
        Dim szValue As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.ExemptPlayerShowPreference)
        If cboShow.FindItem(szValue) IsNot Nothing Then
            cboShow.Value = szValue
        Else
            ' Fallback matches the column SetupGrid already made visible.
            cboShow.Value = PlayerShowOptions.GARMEREXNumber.ToString
        End If

        PopulateGrid()
        SetCounts()

        SetWaitCursor(False)
    End Sub

    Private Function GetGARMEREXGridColumnFromShow(ByVal nShow As PlayerShowOptions) As GARMEREXGridColumns
        ' Matches by member name, so SortSequence2 becomes grid column 9 even though its own value
        ' is 5; a show option with no same-named grid column makes Enum.Parse throw.
        Return System.Enum.Parse(GetType(GARMEREXGridColumns), nShow.ToString)
    End Function

    Private Function GetPlayerShowOption() As PlayerShowOptions
        ' cboShow.Value holds the member name as a string, which is also the form saved as the
        ' preference.
        Return System.Enum.Parse(GetType(PlayerShowOptions), cboShow.Value)
    End Function

    Private Sub GridShowColumn()
        Dim nColumnToShow As GARMEREXGridColumns = GetGARMEREXGridColumnFromShow(GetPlayerShowOption())

        For Each objCol As SelectionColumn In gsPlayer.Columns
            ' Relies on each column's index equalling its GARMEREXGridColumns value, which holds
            ' only because SetupGrid adds them in enum order.
            Dim nColIndex As GARMEREXGridColumns = objCol.Index
            Select Case nColIndex
                ' Name stays visible and the ID and Exempt columns stay hidden, as SetupGrid left
                ' them.
                Case GARMEREXGridColumns.Name, GARMEREXGridColumns.TournamentPlayerID, GARMEREXGridColumns.Exempt
                    'Do Nothing
                Case Else
                    ' Hides every other data column, so exactly one of them is shown at a time.
                    objCol.Visible = (nColIndex = nColumnToShow)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Writes one player into column nRow of the array (first index is the column), then advances
    ''' nRow and grows the array by one row, leaving a spare empty row at the end that PopulateGrid
    ''' trims.
    ''' </summary>
    Private Sub AddToArray(ByRef objArray As Object(,), ByRef nRow As Integer, ByVal objPlayer As CTournamentPlayer, ByVal bExempt As Boolean)
        Dim objMember As CPlayer = objPlayer.Player
        objArray(GARMEREXGridColumns.TournamentPlayerID, nRow) = objPlayer.TournamentPlayerID
        objArray(GARMEREXGridColumns.Gender, nRow) = objMember.Gender.ToString

        objArray(GARMEREXGridColumns.Name, nRow) = objPlayer.NameFull

        ' A zero number is stored as Nothing so the cell shows blank rather than 0.
        If objMember.GARMEREXNumber = 0 Then
            objArray(GARMEREXGridColumns.GARMEREXNumber, nRow) = Nothing
        Else
            objArray(GARMEREXGridColumns.GARMEREXNumber, nRow) = objMember.GARMEREXNumber
        End If

        If objMember.LocalNumber = 0 Then
            objArray(GARMEREXGridColumns.LocalNumber, nRow) = Nothing
        Else
            objArray(GARMEREXGridColumns.LocalNumber, nRow) = objMember.LocalNumber
        End If

        objArray(GARMEREXGridColumns.EntryNumber, nRow) = objPlayer.EntryNumber
        objArray(GARMEREXGridColumns.Club, nRow) = objPlayer.ClubName

        Dim objAddress As CAddress = objMember.Address
        ' A player with no address gets a blank State cell.
        If objAddress Is Nothing Then
            objArray(GARMEREXGridColumns.State, nRow) = Nothing
        Else
            objArray(GARMEREXGridColumns.State, nRow) = objAddress.State
        End If

        objArray(GARMEREXGridColumns.SortSequence1, nRow) = objPlayer.SortSequence(1)
        objArray(GARMEREXGridColumns.SortSequence2, nRow) = objPlayer.SortSequence(2)
        objArray(GARMEREXGridColumns.SortSequence3, nRow) = objPlayer.SortSequence(3)
        objArray(GARMEREXGridColumns.SortSequence4, nRow) = objPlayer.SortSequence(4)
        objArray(GARMEREXGridColumns.SortSequenceAlpha1, nRow) = objPlayer.SortSequenceAlpha(1)
        objArray(GARMEREXGridColumns.SortSequenceAlpha2, nRow) = objPlayer.SortSequenceAlpha(2)
        objArray(GARMEREXGridColumns.Age, nRow) = objPlayer.Age
        ' Records which list the player started in; Save compares this with the list the row ends
        ' up in.
        objArray(GARMEREXGridColumns.Exempt, nRow) = bExempt

        nRow += 1
        ' ReDim Preserve can only resize the last dimension, which is why rows, not columns, are
        ' the second index.
        ReDim Preserve objArray(mc_nCols - 1, nRow)
    End Sub

    Private Sub PopulateGrid()

        Dim nAvailableRow As Integer
        ' Starts with room for one row; AddToArray grows it one row per player.
        Dim arrayAvailable(mc_nCols - 1, 0) As Object

        Dim nSelectedRow As Integer
        Dim arraySelected(mc_nCols - 1, 0) As Object

        Dim objPlayer As CTournamentPlayer

        'Get all the players
        m_objPlayers = g_objTournament.Players()

        'Put the players on the grid
        Dim nCount As Integer = m_objPlayers.Count
        For nIndex As Integer = 0 To nCount - 1
            objPlayer = m_objPlayers.Item(nIndex)

            ' Exempt players start in Selected, all others in Available.
            If objPlayer.Exempt Then
                AddToArray(arraySelected, nSelectedRow, objPlayer, True)
            Else
                AddToArray(arrayAvailable, nAvailableRow, objPlayer, False)
            End If
        Next

        With gsPlayer
            ' Redraw is off while both lists are filled and resized, and turned back on at the
            ' end.
            .Redraw = False

            If nAvailableRow > 0 Then
                ' Drops the spare row left by the last AddToArray call, e.g. 3 players leave a
                ' 4-row array trimmed to rows 0 to 2. An empty list is never added, since its
                ' array holds only the unused starting row.
                ReDim Preserve arrayAvailable(mc_nCols - 1, nAvailableRow - 1)
                .Available.Add(arrayAvailable, False)
            End If

            If nSelectedRow > 0 Then
                ReDim Preserve arraySelected(mc_nCols - 1, nSelectedRow - 1)
                .Selected.Add(arraySelected, False)
            End If

            .Available.AutoResize()
            .Selected.AutoResize()

            .AutoResize = True
            .Redraw = True
        End With
    End Sub

    Private Sub AddDataColumnToGrid(ByVal szName As String, ByVal objType As Type)
        Dim oSelCol As SelectionColumn = gsPlayer.Columns.Add(objType, szName)
        oSelCol.Width = 90
        oSelCol.Visible = False
    End Sub

    Private Sub SetupGrid()

        'Add the columns to the grid.  This is done by hand with names as Enum for quick reference and array selection
        With gsPlayer
            Dim sCol As SelectionColumn

            With .Columns
                ' Columns must be added in exactly GARMEREXGridColumns order; this first one is
                ' the hidden TournamentPlayerID.
                sCol = .Add(GetType(Integer))
                sCol.Visible = False

                sCol = .Add(GetType(String), "Name")
                sCol.Width = 230

                ' Each data column starts hidden at width 90; GridShowColumn later shows the
                ' chosen one.
                AddDataColumnToGrid("Gender", GetType(String))
                AddDataColumnToGrid("GARMEREX Number", GetType(Integer))
                AddDataColumnToGrid("LocalNumber", GetType(Integer))
                AddDataColumnToGrid("Entry Number", GetType(Integer))
                AddDataColumnToGrid("Club", GetType(String))
                AddDataColumnToGrid("State", GetType(String))
                AddDataColumnToGrid("Sort Sequence 1", GetType(Integer))
                AddDataColumnToGrid("Sort Sequence 2", GetType(Integer))
                AddDataColumnToGrid("Sort Sequence 3", GetType(Integer))
                AddDataColumnToGrid("Sort Sequence 4", GetType(Integer))
                AddDataColumnToGrid("Soft Sequence Alpha 1", GetType(String))
                AddDataColumnToGrid("Soft Sequence Alpha 2", GetType(String))
                AddDataColumnToGrid("Age", GetType(Integer))

                ' Its position, last, gives it index 15 (Exempt), matching mc_nCols - 1.
                sCol = .Add(GetType(Boolean)) 'Holds whether the selected record is exempt
                sCol.Visible = False
            End With

            ' Matches the default GARMEREX Number choice. Any other column is shown by
            ' GridShowColumn.
            .Columns.Visible(GARMEREXGridColumns.GARMEREXNumber) = True
        End With
    End Sub

#End Region

    Private Function Save() As Boolean
        Dim szSaving As String = "Saving..."
        Try
            SetWaitCursor(True)
            pnlButtons.Enabled = False

            With gsPlayer
                'Current player record variables
                Dim bExempt As Boolean
                Dim nTourneyPlayerID As Integer
                Dim nIndex As Integer
                Dim nCount As Integer

                'Players editing variables
                Dim objPlayer As CTournamentPlayer
                ' Total rows across both lists, used as the denominator of the progress
                ' percentage.
                Dim nTotalPlayers As Integer = .Available.Count + .Selected.Count
                Dim nCurrentPlayer As Integer 'Current player count

                'For all the available players
                With .Available
                    nCount = .Count
                    For nIndex = 0 To nCount - 1
                        '======================================================
                        'Determine available player current data
                        '======================================================

                        'Get whether the person is exempt
                        bExempt = Boolean.Parse(.Item(nIndex, GARMEREXGridColumns.Exempt).ToString)

                        'Get Tournament Player ID
                        nTourneyPlayerID = Integer.Parse(.Item(nIndex, GARMEREXGridColumns.TournamentPlayerID).ToString)

                        '======================================================
                        'Update the database if necessary
                        '======================================================
                        If bExempt Then
                            'Find and update from the list
                            objPlayer = m_objPlayers.Find(nTourneyPlayerID, TPPTournamentPlayerFind.ID)
                            ' A row in Available whose stored flag is True was moved out of
                            ' Selected by the user, so the player loses the exemption; rows left
                            ' where they started are not written at all.
                            objPlayer.Exempt = False
                            objPlayer.Update()
                        End If

                        nCurrentPlayer += 1
                        ' Uses floating division, e.g. 3 of 8 players gives 37.5. When both lists
                        ' are empty the loops never run, so no division by zero happens.
                        SetProgressBar(szSaving, (nCurrentPlayer * 100 / nTotalPlayers))

                    Next
                End With

                'For all the selected players
                With .Selected
                    nCount = .Count
                    For nIndex = 0 To nCount - 1
                        '======================================================
                        'Determine selected player current data
                        '======================================================

                        'Get whether the person is exempt
                        bExempt = Boolean.Parse(.Item(nIndex, GARMEREXGridColumns.Exempt).ToString)

                        'Get Tournament Player ID
                        nTourneyPlayerID = Integer.Parse(.Item(nIndex, GARMEREXGridColumns.TournamentPlayerID).ToString)

                        '======================================================
                        'Update the database if necessary
                        '======================================================
                        If Not bExempt Then
                            'Find and update from the list
                            objPlayer = m_objPlayers.Find(nTourneyPlayerID, TPPTournamentPlayerFind.ID)
                            ' A row in Selected whose stored flag is False was moved in from
                            ' Available, so the player becomes exempt and is saved.
                            objPlayer.Exempt = True
                            objPlayer.Update()
                        End If

                        nCurrentPlayer += 1
                        SetProgressBar(szSaving, (nCurrentPlayer * 100 / nTotalPlayers))

                    Next
                End With
            End With

            Return True
        Catch objException As Exception
            Throw objException
        Finally
            ' Runs on success and on failure, so the buttons are re-enabled and the progress bar
            ' and wait cursor cleared either way.
            pnlButtons.Enabled = True
            SetProgressBar(Nothing, 0)
            SetWaitCursor(False)
        End Try
    End Function

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Save returns True or throws; on an exception the form stays open without a DialogResult.
        If Save() Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Closes without saving; player moves made in the grid are discarded.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cboShow_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboShow.SelectedIndexChanged
        GridShowColumn()

        Dim nShow As PlayerShowOptions = GetPlayerShowOption()
        ' Stores the member name, the same text SetupForm looks up with FindItem on the next open.
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.ExemptPlayerShowPreference) = nShow.ToString

        With gsPlayer
            ' Resizes both lists so their widths fit the newly visible column.
            .Available.AutoResize()
            .Selected.AutoResize()
        End With
    End Sub

    Private Sub gsPlayer_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles gsPlayer.Change
        SetCounts()
    End Sub

    Private Sub pnlTop_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlTop.Paint

    End Sub
End Class
