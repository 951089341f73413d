' Lets the user view and edit each player's cart and caddie request in a grid, in one of three
' modes: the master player list, all tournament players (round ID -1), or one round's player
' entries. SetupForm picks the mode, and PopulateGrid turns each stored request into two check
' values. Save maps each row's two checks back into a request and writes it only where it changed.
' In non-master mode, the round combo drives SetupRoundChange, which swaps the source collection
' and refills the grid. The form disables main menu items while open and restores them on close.
Option Strict Off
Option Explicit On

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Utilities.MiscGeneral
Imports GARMEREX.TPP.Utility
Imports GARMEREX.TPP.ClientControls
Imports GARMEREX.TPP.Forms
Public Class frmPlayerCart
    Private m_objPlayers As CTournamentPlayers
    Private m_objMaster As CPlayers
    Private m_objPlayerRounds As CTournamentPlayerRounds
    Private m_objRounds As CTournamentRounds
    ''' <summary>
    ''' Selected round from cboRound; -1 means tournament-wide players, and any other value selects
    ''' that round's player rounds.
    ''' </summary>
    Private m_nRoundID As Integer
    ''' <summary>
    ''' True when editing the master player list; the round fields are then unused.
    ''' </summary>
    Private m_bMaster As Boolean

    Public Sub New(ByVal bMaster As Boolean)
        MyBase.New("Cart", "Caddie", True, False, Nothing)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        SetupForm(bMaster)
    End Sub

    ''' <summary>
    ''' Returns True whether or not anything was saved; errors propagate to the caller after the
    ''' Finally block restores the UI.
    ''' </summary>
    Protected Overrides Function Save() As Boolean
        Const csSAVING As String = "Saving..."
        Dim nID As Integer
        Dim nRow As Integer
        Dim bCart As Boolean
        Dim bCaddie As Boolean
        Dim nRequest As TPPCaddieRequest
        Dim objPlayer As CPlayer
        Dim objTPlayer As CTournamentPlayer
        Dim objRound As CTournamentPlayerRound

        If Changes = True Then
            Try
                With Me.grdInfo
                    SetWaitCursor(True)
                    SetProgressBar(csSAVING, 0)
                    pnlButtons.Enabled = False

                    ' Column 0 holds the record ID written by PopulateRow, and columns 4 and 5
                    ' hold the cart and caddie checks.
                    For nRow = .Rows.Fixed To (.Rows.Count - 1)
                        nID = Integer.Parse(Me.grdInfo(nRow, 0).ToString)

                        If m_bMaster = True Then
                            objPlayer = m_objMaster.Find(nID, TPPPlayerFindMethod.ID)
                        ElseIf m_nRoundID = -1 Then
                            objTPlayer = m_objPlayers.Find(nID, TPPTournamentPlayerFind.ID)
                        Else
                            objRound = m_objPlayerRounds.Find(nID, TPPTournamentPlayerRoundFind.ID)
                        End If

                        bCart = CBool(Me.grdInfo(nRow, 4))
                        bCaddie = CBool(Me.grdInfo(nRow, 5))

                        ' The four cases cover every pair of check values, e.g. cart checked and
                        ' caddie clear gives Cart; this is the reverse of GetCartCaddieValues.
                        Select Case True
                            Case bCart = True And bCaddie = True
                                nRequest = TPPCaddieRequest.CartCaddie
                            Case bCart = False And bCaddie = True
                                nRequest = TPPCaddieRequest.Caddie
                            Case bCart = True And bCaddie = False
                                nRequest = TPPCaddieRequest.Cart
                            Case bCart = False And bCaddie = False
                                nRequest = TPPCaddieRequest.Walk
                        End Select

                        ' Master and tournament players are updated one at a time and only when
                        ' the request differs, so unchanged rows cause no write.
                        If m_bMaster = True Then
                            If objPlayer.CaddieRequest <> nRequest Then
                                objPlayer.CaddieRequest = nRequest
                                objPlayer.Update()
                            End If
                        ElseIf m_nRoundID = -1 Then
                            If objTPlayer.CaddieRequest <> nRequest Then
                                objTPlayer.CaddieRequest = nRequest
                                objTPlayer.Update()
                            End If
                        Else : If objRound.CaddieRequest <> nRequest Then
                                objRound.CaddieRequest = nRequest
                            End If
                        End If
                        ' Percent is row over last row index; with one fixed row and five rows,
                        ' rows 1 to 4 give 25, 50, 75 and 100.
                        SetProgressBar(csSAVING, CInt(((nRow * 100) / (.Rows.Count - 1))))
                    Next

                    If m_nRoundID <> -1 And m_bMaster = False Then
                        m_objPlayerRounds.Update()
                    End If
                End With

                Changes = False
                Return (True)
            Catch ex As Exception
                Throw ex
            Finally
                ' Runs on success and on failure, so the progress bar, cursor and buttons are
                ' always reset.
                SetProgressBar(Nothing, 0)
                SetWaitCursor(False)
                pnlButtons.Enabled = True
            End Try
        End If

        Return (True)
    End Function

    ''' <summary>
    ''' Splits a stored request into the two grid checks; a value outside the four cases leaves both
    ''' ByRef arguments as they were.
    ''' </summary>
    Private Sub GetCartCaddieValues(ByVal nRequest As TPPCaddieRequest, ByRef bCart As Boolean, ByRef bCaddie As Boolean)
        Select Case nRequest
            Case TPPCaddieRequest.Caddie
                bCaddie = True
                bCart = False
            Case TPPCaddieRequest.Cart
                bCaddie = False
                bCart = True
            Case TPPCaddieRequest.CartCaddie
                bCaddie = True
                bCart = True
            Case TPPCaddieRequest.Walk
                bCart = False
                bCaddie = False
        End Select
    End Sub

    Private Sub PopulateGrid()
        Dim nIndex As Integer
        Dim nRow As Integer
        Dim bCart As Boolean
        Dim bCaddie As Boolean
        Dim nRequest As TPPCaddieRequest
        Dim objPlayer As CPlayer
        Dim objTPlayer As CTournamentPlayer
        Dim objRound As CTournamentPlayerRound

        With Me.grdInfo
            ' Repainting is suspended while rows are filled and re-enabled at the end.
            .Redraw = False

            If m_bMaster = True Then
                ' nIndex first holds the record count used to size the grid; inside the loop it is
                ' reused as the target grid row.
                nIndex = m_objMaster.Count
            ElseIf m_nRoundID > -1 Then
                nIndex = m_objPlayerRounds.Count
            Else
                nIndex = m_objPlayers.Count
            End If
            .Rows.Count = nIndex + .Rows.Fixed

            For nRow = 0 To (nIndex - 1)
                If m_bMaster = True Then
                    objPlayer = m_objMaster.Item(nRow)
                ElseIf m_nRoundID > -1 Then
                    objRound = m_objPlayerRounds.Item(nRow)
                Else
                    objTPlayer = m_objPlayers.Item(nRow)
                End If

                ' Record nRow goes to grid row nRow + 1, so record 0 lands in row 1.
                nIndex = nRow + 1
                If m_bMaster = True Then
                    With objPlayer
                        GetCartCaddieValues(.CaddieRequest, bCart, bCaddie)
                        PopulateRow(nIndex, .PlayerID, .NameFull, .GARMEREXNumber, bCart, bCaddie, Nothing)
                    End With
                ElseIf m_nRoundID = -1 Then
                    With objTPlayer
                        GetCartCaddieValues(.CaddieRequest, bCart, bCaddie)
                        PopulateRow(nIndex, .TournamentPlayerID, .NameFull(), .Player.GARMEREXNumber, bCart, bCaddie, Nothing)
                    End With
                Else
                    With objRound
                        GetCartCaddieValues(.CaddieRequest, bCart, bCaddie)
                        PopulateRow(nIndex, .TournamentPlayerRoundID, .TournamentPlayer.NameFull(), _
                                    .TournamentPlayer.Player.GARMEREXNumber, bCart, bCaddie, Nothing)
                    End With
                End If
            Next

            ' Rows are sorted ascending on column 1 after filling, so grid order need not match
            ' collection order; Save finds records by the ID in column 0, not by position.
            .Sort(C1.Win.C1FlexGrid.SortFlags.Ascending, 1)
            ' The first data cell is selected only when there is at least one non-fixed row.
            If .Rows.Count > .Rows.Fixed Then
                .Select(.Rows.Fixed, .Cols.Fixed)
            End If

            .Redraw = True
        End With
    End Sub

    Public Overloads Sub SetupForm(ByVal bMaster As Boolean)
        SetWaitCursor(True)

        m_bMaster = bMaster

        ' Master mode has no round choice, so the round panel is hidden and the grid is filled at
        ' once; otherwise the grid is filled by SetupRoundChange when a round is chosen.
        If m_bMaster = True Then
            m_objMaster = g_objTPP.Players
            pnlTop.Visible = False
            PopulateGrid()
        Else
            pnlTop.Visible = True
            m_objRounds = g_objTournament.Rounds()
            cboRound.PopulateRounds(g_objTournament, m_objRounds, True, True, True, True, TPPScoringExists.AllRounds, Nothing, True, True)
        End If

        If m_bMaster = False Then
            ' Main menu items are disabled while this form is open in tournament mode and
            ' re-enabled in frmPlayerCart_Closed.
            g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
        End If

        SetWaitCursor(False)
    End Sub

    Private Sub SetupRoundChange()
        Dim newRound As CTournamentRound
        Dim nRound As Integer
        SetWaitCursor(True)
        If cboRound.SelectedIndex > -1 Then
            nRound = Integer.Parse(Me.cboRound.Value)
            ' Picking the round already shown does nothing more than reset the combo value.
            If nRound <> m_nRoundID Then
                ' If PromptChanges returns False, the combo is set back to the current round so
                ' the grid and combo stay in step.
                If PromptChanges() = True Then
                    m_nRoundID = nRound
                    ' The -1 choice loads every tournament player; any other value loads the
                    ' chosen round's player entries.
                    If m_nRoundID = -1 Then
                        m_objPlayers = g_objTournament.Players
                    Else
                        newRound = Me.cboRound.GetRound(m_objRounds)
                        m_objPlayerRounds = newRound.PlayerRounds
                    End If
                    PopulateGrid()
                Else
                    Me.cboRound.Value = m_nRoundID.ToString
                End If
            Else
                Me.cboRound.Value = m_nRoundID.ToString
            End If
        End If

        SetWaitCursor(False)
    End Sub

    Private Sub frmPlayerCart_Closed(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles MyBase.Closed

        ' Matches the menu disabling done in SetupForm for non-master mode.
        If m_bMaster = False Then
            g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
        End If
    End Sub

    Private Sub cboRound_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged
        SetupRoundChange()
    End Sub
End Class
