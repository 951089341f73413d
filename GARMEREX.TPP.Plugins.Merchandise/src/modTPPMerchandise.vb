' Shared helpers that the merchandise plug-in's forms call for grids, combo boxes, cursors,
' dialogs and data set tables, plus sentinel constants. The only state is a wait-cursor nesting
' count, so SetWaitCursor calls must be paired on and off across every form that shares it.
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring.OptionForms
Imports GARMEREX.TPP.Scoring.PostProcess
Imports System.Windows.Forms
Imports GARMEREX.Infrastructure.Utilities
Imports C1.Win.C1FlexGrid
Module modTPPMerchandise

    ''' <summary>
    ''' gc_nNone, gc_nPlayers and gc_nNew are all -1, so a stored -1 cannot by itself tell which of
    ''' them was meant.
    ''' </summary>
    Public Const gc_nNone As Integer = -1
    Public Const gc_szNone As String = "<None>"
    Public Const gc_szSkip As String = "Skip"
    Public Const gc_szPlayers As String = "<Players>"
    Public Const gc_nPlayers As Integer = -1
    Public Const gc_szScoreTypeGross As String = "Gross"
    Public Const gc_szScoreTypeNet As String = "Net"
    Public Const gc_szColumnScoreType As String = "ScoreType"
    Public Const gc_szColumnGC As String = "GC"
    Public Const gc_szTablePlayer As String = "PlayerPrize"
    Public Const gc_szTableTeam As String = "TeamPrize"
    Public Const gc_szNew As String = "<New>"
    Public Const gc_nNew As Integer = -1
    Public Const gc_dtDateNull As DateTime = #12/31/1899#
    ''' <summary>
    ''' The number of SetWaitCursor(True) calls not yet matched by a False call.
    ''' </summary>
    Private v_nWaitCount As Integer
    ''' <summary>
    ''' This is a plain cast, so any integer comes back unchanged, even one with no named
    ''' ReportConstants member.
    ''' </summary>
    Public Function GetReportConstant(ByVal nID As Integer) As ReportConstants
        Return CType(nID, ReportConstants)
    End Function
    ''' <summary>
    ''' The values of column nCol in the grid's selected rows, top to bottom, comma-joined for a SQL
    ''' IN clause, as "1,2,3"; with bNumeric False each is quoted, as 'a','b'. No selection gives "".
    ''' </summary>
    Public Function InClause(ByVal grd As C1FlexGrid, ByVal nCol As Integer, ByVal bNumeric As Boolean) As String
        Dim sb As New System.Text.StringBuilder
        Dim szValue As String
        For Each objRow As Row In grd.Rows.Selected
            If sb.Length > 0 Then sb.Append(",")
            ' Convert.ToString turns a Nothing cell into an empty string, so an empty numeric cell
            ' gives an empty item, as in "1,,3", instead of failing.
            szValue = Convert.ToString(grd(objRow.Index, nCol))
            If bNumeric Then
                sb.Append(szValue)
            Else
                ' Embedded quotes are doubled so each value stays one SQL literal; for example,
                ' O'Neil becomes 'O''Neil'.
                sb.Append("'").Append(szValue.Replace("'", "''")).Append("'")
            End If
        Next
        Return sb.ToString
    End Function
    Public Sub SetWaitCursor(ByVal bOn As Boolean)

        If bOn = True Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            v_nWaitCount += 1
        Else
            v_nWaitCount -= 1
            ' Nested use keeps the wait cursor until the last release: after On, On, Off the
            ' cursor still shows, and the second Off restores the default. Extra Off calls are
            ' clamped at zero.
            If v_nWaitCount <= 0 Then
                v_nWaitCount = 0
                System.Windows.Forms.Cursor.Current = Cursors.Default
            End If
        End If


    End Sub

    Public Function ScoringTeamOptions(ByVal objTPP As TPPMerchandise, ByVal nTournamentRoundID() As Integer, ByVal objTG As CTeamGroup, Optional ByVal bHBHOnly As Boolean = False) As CRounds

        Dim objForm As New frmScoringOptionsTeam(objTPP.Tournament, objTPP.Host.ApplicationName, nTournamentRoundID, objTG, bHBHOnly)
        Dim objRtn As CRounds
        ' objRtn stays Nothing unless the user confirms with OK, so callers must check for
        ' Nothing.
        If SetupModalDialog(objForm, False, Nothing) = DialogResult.OK Then

            objRtn = objForm.RoundsObject()

        End If

        ' RoundsObject is read before the form is closed and disposed, and the form is closed and
        ' disposed whatever the dialog result, after pending messages are handled.
        Application.DoEvents()
        objForm.Close()
        objForm.Dispose()
        objForm = Nothing

        Return objRtn
    End Function
    ''' <summary>
    ''' Lists every tie-break method that GARMEREX.TPP.Scoring.PostProcess takes except next playoff
    ''' round and enter manually, which are named by GARMEREX.TPP.Infrastructure's enum, then selects
    ''' the first.
    ''' </summary>
    Public Sub PopulateTieBreakMethod(ByVal cbo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox)
        With cbo
            .LoadFromEnum(GetType(GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod), True)
            .RemoveItem(GARMEREX.TPP.Infrastructure.TPPTieBreakMethod._NextPlayoffRound.ToString)
            .RemoveItem(GARMEREX.TPP.Infrastructure.TPPTieBreakMethod._EnterManually.ToString)
            ' Index 0 is whichever enum member is first after the two removals.
            .SelectedIndex = 0

        End With

    End Sub
    Public Function GetScoringDataTable(ByVal dsTables As DataSet, ByVal bScoring As Boolean, ByVal bGross As Boolean, ByVal bTeams As Boolean) As DataTable
        Dim dtRtn As DataTable
        Dim szTable As String
        Dim szPrimary As String
        ' Scoring tables have upper-case names and get a key below, while prize tables are
        ' returned with no key. For example, bScoring True, bGross False and bTeams True picks
        ' TEAMNET keyed on TeamID.
        If bScoring Then
            If bTeams Then
                If bGross Then
                    szTable = "TEAMGROSS"
                Else
                    szTable = "TEAMNET"
                End If
            Else
                If bGross Then
                    szTable = "PLAYERGROSS"
                Else
                    szTable = "PLAYERNET"
                End If
            End If
        Else
            If bTeams Then
                If bGross Then
                    szTable = "TeamGrossPrize"
                Else
                    szTable = "TeamNetPrize"
                End If
            Else
                If bGross Then
                    szTable = "PlayerGrossPrize"
                Else
                    szTable = "PlayerNetPrize"
                End If
            End If
        End If
        dtRtn = dsTables.Tables(szTable)
        If bScoring Then
            If bTeams Then
                szPrimary = "TeamID"
            Else
                szPrimary = "TournamentPlayerID"
            End If
            ' The key lets callers look up rows with Rows.Find. The table must exist in dsTables,
            ' and the key column must hold unique non-null values, or setting the key throws.
            dtRtn.PrimaryKey = New DataColumn() {dtRtn.Columns(szPrimary)}

        End If

        Return dtRtn

    End Function
End Module
