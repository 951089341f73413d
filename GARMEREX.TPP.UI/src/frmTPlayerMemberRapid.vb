' Lets the user key in members one number at a time, by GARMEREX or local number, to build a list
' of players for the current tournament, then adds them on OK. The constructor runs SetupForm,
' which opens a CTPPGHPInterface, loads its player array and disables the player/team/flight menus
' until the Closed handler turns them back on. AddPlayer resolves each number against the grid,
' then the tournament's players, then that array, and AddRowToGrid records the row. Save turns
' every row whose TPPID is 0 into a tournament player through AddPlayerFromEO. The interface stays
' open from SetupForm until Closing disposes it, because Save reads its club name.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid

Imports GARMEREX.TPP.Infrastructure.ScoringEngine
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.CALSAVIAInterface
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities

Public Class frmTPlayerMemberRapid
    Inherits frmTemplateButtonsOnBottom

    ''' <summary>
    ''' Each member's value is its grid column index, so the names double as option keys parsed in
    ''' AddPlayer.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        ArrayIndex = 0
        Name = 1
        GARMEREXNumber = 2
        LocalNumber = 3
        HandicapIndex = 4
        Holes = 5
        TPPID = 6
        Exists = 7
    End Enum

    ''' <summary>
    ''' This must equal the number of GARMEREXGridColumns members, or SetupGrid will index past the
    ''' last column.
    ''' </summary>
    Private Const mc_nCols As Integer = 8

    ''' <summary>
    ''' Two-dimensional player list from the interface: the first index is a PlayerListFields value
    ''' and the second is the player's position. That position is what the ArrayIndex column stores.
    ''' </summary>
    Private m_objArray(,) As Object
    ''' <summary>
    ''' Stays False when the interface fails to load, and the form then holds no interface or array.
    ''' </summary>
    Private m_bLoadedOK As Boolean
    Private m_objEO As CTPPGHPInterface

    ''' <summary>
    ''' Can be called more than once, from a failed SetupForm and again from Closing, because it
    ''' clears the reference after disposing.
    ''' </summary>
    Private Sub CloseEO()
        If Not m_objEO Is Nothing Then
            m_objEO.Dispose()
        End If
        m_objEO = Nothing
    End Sub

    ''' <summary>
    ''' Callers should check this before showing the form, since on failure nothing is loaded to
    ''' search.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        LoadedOK = m_bLoadedOK
    End Function

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SetupForm()
    End Sub

    Public Sub SetupForm()
        SetWaitCursor(True)

        ' The player array is read once here, and every later lookup in AddPlayer searches this
        ' copy.
        m_objEO = New CTPPGHPInterface(True, True, True)
        m_bLoadedOK = m_objEO.LoadedOK
        If m_bLoadedOK Then
            m_objArray = m_objEO.PlayerArray(0, 0, CTPPGHPInterface.EOGender.Unknown)

            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)

            ' Reselects the entry mode last chosen, which optType_Change stores in
            ' MemberRapidEntry.
            optType.Value = MemberRapidEntry.ToString()
            SetupGrid()

            SetWaitCursor(False)
        Else
            SetWaitCursor(False)
            CloseEO()
        End If
    End Sub

    ''' <summary>
    ''' Builds one fixed header row and no fixed columns. ArrayIndex, Holes and TPPID stay hidden,
    ''' carrying the data Save needs.
    ''' </summary>
    Private Sub SetupGrid()

        With grdAdded
            ' Redraw is switched off while columns are set and restored at the end, so the grid
            ' repaints once.
            .Redraw = False

            .Rows.Fixed = 1
            .Rows.Count = 1

            .Cols.Fixed = 0
            .Cols.Count = mc_nCols

            .ExtendLastCol = True

            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowEditing = False
            .AllowMerging = AllowMergingEnum.None
            .AllowResizing = AllowResizingEnum.Both
            .AllowSorting = AllowSortingEnum.SingleColumn

            .ShowSort = True

            .SelectionMode = SelectionModeEnum.Row
            .HighLight = HighLightEnum.WithFocus
            With .Styles.Focus
                .BackColor = Color.FromKnownColor(KnownColor.Highlight)
                .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End With

            With .Cols(CInt(GARMEREXGridColumns.ArrayIndex))
                .DataType = GetType(Integer)
                .Visible = False
            End With

            With .Cols(CInt(GARMEREXGridColumns.GARMEREXNumber))
                .DataType = GetType(Integer)
                .Caption = "GARMEREX No."
                .Width = 70
            End With

            With .Cols(CInt(GARMEREXGridColumns.LocalNumber))
                .DataType = GetType(Integer)
                .Caption = "Local No."
                .Width = 70
            End With

            With .Cols(CInt(GARMEREXGridColumns.HandicapIndex))
                .DataType = GetType(String)
                .Caption = "H.I."
                .Width = 50
                .TextAlign = TextAlignEnum.RightCenter
                .TextAlignFixed = TextAlignEnum.RightCenter
            End With

            With .Cols(CInt(GARMEREXGridColumns.Holes))
                .DataType = GetType(Integer)
                .Visible = False
            End With
            With .Cols(CInt(GARMEREXGridColumns.TPPID))
                .DataType = GetType(Integer)
                .Visible = False
            End With

            With .Cols(CInt(GARMEREXGridColumns.Exists))
                .DataType = GetType(Boolean)
                .Visible = True
                .Caption = "Exists"
                .Width = 40
            End With

            With .Cols(CInt(GARMEREXGridColumns.Name))
                .DataType = GetType(String)
                .Caption = "Name"
                .Style.WordWrap = True
            End With

            ' Name is sized last so it takes the width left by the fixed-width columns;
            ' grdAdded_Resize repeats this whenever the grid resizes.
            Functions.SizeOneColumn(grdAdded, CInt(GARMEREXGridColumns.Name))

            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Appends one row, storing the array position and TPPID alongside the shown values. A TPPID of
    ''' 0 marks a member not yet in the tournament, and Exists mirrors it: 0 gives False, 57 gives
    ''' True.
    ''' </summary>
    Private Sub AddRowToGrid(ByVal nArrayIndex As Integer, ByVal szName As String, ByVal nLocal As Integer, ByVal nGARMEREX As Integer, _
                             ByVal nHoles As Integer, ByVal decIndex As Decimal, ByVal szSuffix As String, _
                             ByVal nTPPID As Integer)

        Dim nRow As Integer
        Dim szHI As String

        With grdAdded
            nRow = .Rows.Count
            .Rows.Count += 1

            .Item(nRow, CInt(GARMEREXGridColumns.ArrayIndex)) = nArrayIndex
            .Item(nRow, CInt(GARMEREXGridColumns.Name)) = szName
            ' A local number of 0 is left blank rather than shown as 0.
            If nLocal = 0 Then
                .Item(nRow, CInt(GARMEREXGridColumns.LocalNumber)) = Nothing
            Else
                .Item(nRow, CInt(GARMEREXGridColumns.LocalNumber)) = nLocal
            End If
            .Item(nRow, CInt(GARMEREXGridColumns.GARMEREXNumber)) = nGARMEREX

            .Item(nRow, CInt(GARMEREXGridColumns.Holes)) = nHoles
            .Item(nRow, CInt(GARMEREXGridColumns.TPPID)) = nTPPID
            .Item(nRow, CInt(GARMEREXGridColumns.Exists)) = (nTPPID > 0)

            ' The handicap is shown as text so a suffix can be added after the formatted index.
            szHI = HandicapIndexFormat(decIndex, Nothing)
            szHI &= szSuffix
            .Item(nRow, CInt(GARMEREXGridColumns.HandicapIndex)) = szHI
        End With

    End Sub

    ''' <summary>
    ''' Takes the number in txtValue and selects or adds its row. The number is read as the GARMEREX
    ''' or local number, following the option chosen.
    ''' </summary>
    Private Sub AddPlayer()
        Dim nRow As Integer
        Dim nResp As Integer
        Dim tppFind As TPPTournamentPlayerFind
        Dim nPlayerValue As Integer
        Dim bAdded As Boolean
        Dim szType As String
        Dim tppPlayer As CTournamentPlayer
        Dim tppPlayers As CTournamentPlayers
        Dim eoField As CTPPGHPInterface.PlayerListFields
        Dim nArrayIndex As Integer
        Dim eColumn As GARMEREXGridColumns

        tppPlayers = g_objTournament.Players

        If txtValue.Text Is Nothing OrElse txtValue.Text.Length = 0 Then
            Exit Sub
        End If

        ' The option keys "GARMEREXNumber" and "LocalNumber" must match these enum names exactly,
        ' because Enum.Parse throws on any other key.
        eColumn = CType([Enum].Parse(GetType(GARMEREXGridColumns), optType.Value), GARMEREXGridColumns)

        ' Any mode other than GARMEREXNumber searches by local number, both in the tournament and
        ' in the array.
        Select Case eColumn
            Case GARMEREXGridColumns.GARMEREXNumber
                eoField = CTPPGHPInterface.PlayerListFields.GARMEREX
                tppFind = TPPTournamentPlayerFind.GARMEREXNumber

            Case Else
                eoField = CTPPGHPInterface.PlayerListFields.Local
                tppFind = TPPTournamentPlayerFind.LocalNumber
        End Select

        nPlayerValue = Convert.ToInt32(txtValue.Text)

        ' The grid is checked first so a member already listed is only reselected, never added
        ' twice. The search runs in the column whose index equals the selected enum value.
        nRow = grdAdded.FindRow(nPlayerValue.ToString, grdAdded.Rows.Fixed, CInt(eColumn), False, True, False)
        If nRow > -1 Then
            bAdded = True
        Else
            tppPlayer = tppPlayers.Find(nPlayerValue, tppFind)
            If tppPlayer Is Nothing Then
                bAdded = False
                ' Scans every player in the array for the first whose chosen number field equals
                ' the input. For example, typing 1234 in GARMEREX mode stops at the first position
                ' whose GARMEREX field is 1234. A null current index is passed on as 999.
                For nArrayIndex = 0 To m_objArray.GetUpperBound(1)
                    nResp = Convert.ToInt32(m_objArray(CInt(eoField), nArrayIndex).ToString)
                    bAdded = (nResp = nPlayerValue)
                    If bAdded Then
                        AddRowToGrid(nArrayIndex, m_objArray(CInt(CTPPGHPInterface.PlayerListFields.Name), nArrayIndex).ToString, Convert.ToInt32(m_objArray(CInt(CTPPGHPInterface.PlayerListFields.Local), nArrayIndex)), Convert.ToInt32(m_objArray(CInt(CTPPGHPInterface.PlayerListFields.GARMEREX), nArrayIndex)), _
                            Convert.ToInt32(m_objArray(CInt(CTPPGHPInterface.PlayerListFields.Holes), nArrayIndex)), Convert.ToDecimal(SQLServer.NullToValue(m_objArray(CInt(CTPPGHPInterface.PlayerListFields.IndexCurrent), nArrayIndex), 999D)), _
                            SQLServer.NullToValue(m_objArray(CInt(CTPPGHPInterface.PlayerListFields.SuffixCurrent), nArrayIndex), "").ToString, 0)
                        ' A row added from the array gets TPPID 0, so Save will add this member
                        ' later.
                        nRow = grdAdded.Rows.Count - 1
                        Exit For
                    End If
                Next
            Else
                With tppPlayer
                    ' A member already in the tournament is listed with its TournamentPlayerID and
                    ' 18 holes, so Save skips it.
                    AddRowToGrid(nArrayIndex, .NameFull, .Player.LocalNumber, .Player.GARMEREXNumber, _
                                18, .HandicapIndex, Nothing, .TournamentPlayerID)
                    bAdded = True
                End With

                nRow = grdAdded.Rows.Count - 1
            End If
        End If

        ' On success the box is cleared and the row scrolled into view, ready for the next number.
        ' If nothing matched, a message names the kind of number searched.
        If bAdded Then
            txtValue.Text = Nothing

            grdAdded.Row = nRow
            grdAdded.TopRow = nRow
        Else
            If eColumn = GARMEREXGridColumns.GARMEREXNumber Then
                szType = "GARMEREX Number"
            Else
                szType = "Local Number"
            End If

            MessageBox.Show("The " & szType & " entered does not exist in the GARMEREX Handicap Program database.", _
                            "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

    End Sub

    ''' <summary>
    ''' Walks every data row and adds only rows still marked with TPPID 0. It ends by refreshing the
    ''' main tournament display and returns True.
    ''' </summary>
    Private Function Save() As Boolean
        Dim nArrayIndex As Integer
        Dim nTPPID As Integer
        Dim tppPlayer As CTournamentPlayer
        Dim tppPlayers As CTournamentPlayers
        Dim pPlayers As CPlayers
        Dim szClubName As String
        Dim szMsg As String
        Dim nTotalRows As Integer
        Dim nRow As Integer

        SetWaitCursor(True)
        pPlayers = g_objTPP.Players
        tppPlayers = g_objTournament.Players
        szClubName = m_objEO.ClubName
        szMsg = "Saving..."
        SetProgressBar(szMsg, 0)

        With grdAdded
            nTotalRows = .Rows.Count - 1
            For nRow = .Rows.Fixed To nTotalRows
                nTPPID = Convert.ToInt32(.Item(nRow, CInt(GARMEREXGridColumns.TPPID)).ToString)
                If nTPPID = 0 Then
                    nArrayIndex = Convert.ToInt32(.Item(nRow, CInt(GARMEREXGridColumns.ArrayIndex)).ToString)
                    tppPlayer = AddPlayerFromEO(m_objEO, pPlayers, tppPlayers, nArrayIndex, szClubName, m_objArray)
                    ' Writing back the new ID and Exists keeps a repeated save from adding the
                    ' same player again; a member whose record could not be loaded stays unadded.
                    If Not tppPlayer Is Nothing Then
                        .Item(nRow, CInt(GARMEREXGridColumns.TPPID)) = tppPlayer.TournamentPlayerID
                        .Item(nRow, CInt(GARMEREXGridColumns.Exists)) = True
                    End If
                End If

                ' Progress is the row number over the last row index. With one header and four
                ' data rows, nTotalRows is 4, so row 2 reports 50 and row 4 reports 100.
                SetProgressBar(szMsg, CInt((nRow * 100) / nTotalRows))
            Next
        End With

        g_frmMain.SetupTournamentDisplay()

        SetWaitCursor(False)
        SetProgressBar(Nothing, 0)
        Save = True
    End Function

    Private Sub cmdAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        ' AddPlayer repeats this empty check, so it also returns early when called directly.
        If Not txtValue.Text Is Nothing AndAlso txtValue.Text.Length > 0 Then
            AddPlayer()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Save() Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Disposes the interface whether the form closes by OK, Cancel or the window's close box.
    ''' </summary>
    Private Sub frmTPlayerMemberRapid_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        CloseEO()
    End Sub

    Private Sub optType_Change(ByVal sender As Object, ByVal e As GARMEREXOptionGroupChangeEventArgs) Handles optType.Change
        lblValue.Text = e.Text
        lblValue.Text &= ":"
        ' Saves the chosen mode so the next opening of the form starts in it. The option key must
        ' match a TPPRapidEntryMode name for Enum.Parse to succeed.
        MemberRapidEntry = CType([Enum].Parse(GetType(modMasterPlayer.TPPRapidEntryMode), e.Key), modMasterPlayer.TPPRapidEntryMode)
    End Sub

    Private Sub grdAdded_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdAdded.Resize
        Functions.SizeOneColumn(grdAdded, CInt(GARMEREXGridColumns.Name))
    End Sub

    Private Sub frmTPlayerMemberRapid_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Re-enables the menus that SetupForm turned off.
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub

    ''' <summary>
    ''' Only drops the row from the list and writes nothing, so a removed new member is simply not
    ''' added by Save.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        With grdAdded
            If .Row >= .Rows.Fixed Then
                If MessageBox.Show(String.Format("Would you like to delete {0} from the list to be added?", .Item(.Row, CInt(GARMEREXGridColumns.Name))), _
                                "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    .RemoveItem(.Row)
                End If
            End If
        End With
    End Sub
End Class
