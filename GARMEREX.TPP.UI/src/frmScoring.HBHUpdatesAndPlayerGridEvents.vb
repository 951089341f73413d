' Refreshes the scoring grid after a hole-by-hole score is entered, and handles the events of the
' players grid. An entered hole score goes into slot 1 of m_SC, the one loaded player, and is
' recalculated. Its ESC, net, Stableford and total values are written into the player rows of
' grdScoring, and the hole cell is recoloured; when a team group is set, the same score is also
' stored at that player's position in m_SCTeam and the team rows are refreshed. Other helpers
' parse typed scores, sum round subtotals in m_dsScores and build each team's billboard text in
' grdPlayers. The player-grid handlers sort on hidden key columns, limit which cells can be
' edited, and post the previous player's scores before loading the next one, using the dirty flags
' shared with the rest of the form.
Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure.Utilities.UI
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.Infrastructure

Partial Public Class frmScoring
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region "Class Def One Used to Track the Players Selected for Scoring"


    ''' <summary>
    ''' Takes nHole as the course hole number, so on the back side it is shifted to a 1-based index
    ''' into the nine stored holes. The totals are reset, the hole is stored, ESC is computed, the
    ''' player's scores are recalculated, and only then are the results read back for display.
    ''' </summary>
    Private Sub UpdateScoresHBH(ByVal nHole As Integer, ByVal hsScore As HoleScore)
        Dim GrossFront As HoleScore
        Dim NetFront As HoleScore
        Dim GrossBack As HoleScore
        Dim NetBack As HoleScore
        Dim GrossTotal As HoleScore
        Dim NetTotal As HoleScore
        ' These arrays run from 0 to m_nHoles, but each is replaced by the array m_SC returns. The
        ' display loop reads indices 1 to m_nHoles, so the returned arrays must reach at least
        ' that bound.
        Dim HoleGrossStringArray(m_nHoles) As HoleScore
        Dim ESC() As HoleScore ' ESC Handiacp
        Dim HoleNetStringArray(m_nHoles) As HoleScore
        Dim SBFGrossFront As HoleScore
        Dim SBFGrossBack As HoleScore
        Dim SBFGrossTotal As HoleScore
        Dim HoleGrossSBFArray() As HoleScore
        Dim SBFNetFront As HoleScore
        Dim SBFNetBack As HoleScore
        Dim SBFNetTotal As HoleScore
        Dim HoleNetSBFArray() As HoleScore
        Dim ESCFront As HoleScore
        Dim ESCBack As HoleScore
        Dim ESCTotal As HoleScore
        Dim nPlayerTeeNumber As Integer

        ReDim ESC(m_nHoles)
        ReDim HoleGrossSBFArray(m_nHoles)
        ReDim HoleNetSBFArray(m_nHoles)

        'Clear out all the scores display each team on the billboard
        GrossTotal.Score = 9999
        GrossBack.Score = 9999
        GrossFront.Score = 9999
        ' The front, back and total are seeded with 9999 before the new hole is stored, and the
        ' recalculation below supplies the values that are read back.
        With m_SC

            .PlayerGrossTotal(1) = GrossTotal
            .PlayerGrossFront(1) = GrossFront
            .PlayerGrossBack(1) = GrossBack

            ' On the back side the course hole maps to its stored index by subtracting 9; for
            ' example, hole 14 is stored at index 5.
            If m_nSide = TPPSide.BACK Then
                .PlayerSetGross(1, nHole - 9) = hsScore
            Else
                .PlayerSetGross(1, nHole) = hsScore
            End If

            ' ESC runs before CalculateScoresPlayer, and m_SC passes itself as the scorecard to
            ' work on. The flag is True only when the entry method is PlayerHBH.
            .CalculateESCScores(m_SC, 1, m_objScoringSettings.ScoreEntryMethod = ScoreEntryMethod.PlayerHBH)
            .CalculateScoresPlayer(1)

            ' Read only after both calculations, so these arrays and totals include the score just
            ' stored.
            HoleGrossStringArray = .PlayerGross(1)
            HoleNetStringArray = .PlayerNet(1)

            'Stablefored Information
            HoleGrossSBFArray = .PlayerGrossStableford(1)
            HoleNetSBFArray = .PlayerNetStableford(1)

            'copy the front so we can compare to par on the flight scoring
            GrossTotal = .PlayerGrossTotal(1)
            GrossBack = .PlayerGrossBack(1)
            GrossFront = .PlayerGrossFront(1)
            NetTotal = .PlayerNetTotal(1)
            NetBack = .PlayerNetBack(1)
            NetFront = .PlayerNetFront(1)

            'get ESC handicap
            ESC = .PlayerESC(1)
            ESCTotal = .PlayerESCTotal(1)
            ESCFront = .PlayerESCFront(1)
            ESCBack = .PlayerESCBack(1)

            'Stableford Totals
            SBFGrossTotal = .PlayerGrossStablefordTotal(1)
            SBFGrossBack = .PlayerGrossStablefordBack(1)
            SBFGrossFront = .PlayerGrossStablefordFront(1)
            SBFNetTotal = .PlayerNetStablefordTotal(1)
            SBFNetBack = .PlayerNetStablefordBack(1)
            SBFNetFront = .PlayerNetStablefordFront(1)
            ' Holds the tournament player ID of slot 1, not a tee number. It is passed on so the
            ' team scorecard can find this player's position.
            nPlayerTeeNumber = .TournamentPlayerID(1)
        End With

        'Display the Information 
        With grdScoring
            Dim iScoringCol As ScoringGridColumns
            'Display next play score 
            For i As Integer = 1 To m_nHoles
                If m_nSide = TPPSide.BACK Then
                    iScoringCol = Me.GetScoringGridColumnFromHole(i + 9)
                Else
                    iScoringCol = Me.GetScoringGridColumnFromHole(i)
                End If
                ' The ESC cell uses the two-argument ScoreFormat overload, which gets both the ESC
                ' value and the gross hole score.
                .Item(ScoringGridRows.PlayerEsc, iScoringCol) = ScoreFormat(ESC(i), HoleGrossStringArray(i))
                .Item(ScoringGridRows.PlayerNet, iScoringCol) = ScoreFormat(HoleNetStringArray(i).Score)
                .Item(ScoringGridRows.PlayerGrossPoints, iScoringCol) = ScoreFormat(HoleGrossSBFArray(i))
                .Item(ScoringGridRows.PlayerNetPoints, iScoringCol) = ScoreFormat(HoleNetSBFArray(i))
            Next
            'Display next play score
            iScoringCol = Me.GetScoringGridColumnFromHole(nHole)
            .Item(ScoringGridRows.PlayerGross, iScoringCol) = ScoreFormat(hsScore)

            'Update the full field Score
            .Item(ScoringGridRows.PlayerGross, ScoringGridColumns.Out) = ScoreFormat(GrossFront.Score)
            .Item(ScoringGridRows.PlayerGross, ScoringGridColumns.[In]) = ScoreFormat(GrossBack.Score)
            .Item(ScoringGridRows.PlayerGross, ScoringGridColumns.Total) = ScoreFormat(GrossTotal.Score)


            .Item(ScoringGridRows.PlayerNet, ScoringGridColumns.Out) = ScoreFormat(NetFront.Score)
            .Item(ScoringGridRows.PlayerNet, ScoringGridColumns.[In]) = ScoreFormat(NetBack.Score)
            .Item(ScoringGridRows.PlayerNet, ScoringGridColumns.Total) = ScoreFormat(NetTotal.Score)
            '------ESC Handi-cap can be either front or back or total. Using 
            .Item(ScoringGridRows.PlayerEsc, ScoringGridColumns.Out) = ScoreFormat(ESCFront, GrossFront)
            .Item(ScoringGridRows.PlayerEsc, ScoringGridColumns.[In]) = ScoreFormat(ESCBack, GrossBack)
            .Item(ScoringGridRows.PlayerEsc, ScoringGridColumns.Total) = ScoreFormat(ESCTotal, GrossTotal)

            'Update the stableford values
            .Item(ScoringGridRows.PlayerGrossPoints, ScoringGridColumns.Out) = ScoreFormat((SBFGrossFront))
            .Item(ScoringGridRows.PlayerGrossPoints, ScoringGridColumns.[In]) = ScoreFormat((SBFGrossBack))
            .Item(ScoringGridRows.PlayerGrossPoints, ScoringGridColumns.Total) = ScoreFormat((SBFGrossTotal))

            'Post the Net Totals to the billboard
            .Item(ScoringGridRows.PlayerNetPoints, ScoringGridColumns.Out) = ScoreFormat((SBFNetFront))
            .Item(ScoringGridRows.PlayerNetPoints, ScoringGridColumns.[In]) = ScoreFormat((SBFNetBack))
            .Item(ScoringGridRows.PlayerNetPoints, ScoringGridColumns.Total) = ScoreFormat((SBFNetTotal))
        End With

        'Change the foreground of the font
        SetScoreColor(nHole)

        ' The team rows are updated only for a positive team group ID; otherwise the player rows
        ' are the only ones changed.
        If m_objScoringSettings.TeamGroupID <= 0 Then
            Exit Sub
        End If

        UpdateTeamScoresHBH(nPlayerTeeNumber, nHole, hsScore)
    End Sub

    ''' <summary>
    ''' Repeats the player update on m_SCTeam at this player's position, with no ESC step. It then
    ''' recalculates the whole team, so the team rows reflect every member's current holes.
    ''' </summary>
    Private Sub UpdateTeamScoresHBH(ByVal TournamentPlayerID As Integer, ByVal nHole As Integer, ByVal hsScore As HoleScore)
        Dim GrossFront As HoleScore
        Dim NetFront As HoleScore
        Dim GrossBack As HoleScore
        Dim NetBack As HoleScore
        Dim GrossTotal As HoleScore
        Dim NetTotal As HoleScore
        Dim SBFGrossFront As HoleScore
        Dim SBFGrossBack As HoleScore
        Dim SBFGrossTotal As HoleScore
        Dim SBFNetFront As HoleScore
        Dim SBFNetBack As HoleScore
        Dim SBFNetTotal As HoleScore
        Dim nPlayerPosition As Integer

        Dim HoleGrossStringArray(m_nHoles) As HoleScore
        Dim HoleNetStringArray(m_nHoles) As HoleScore
        Dim HoleSBFGrossStringArray(m_nHoles) As HoleScore
        Dim HoleSBFNetStringArray(m_nHoles) As HoleScore

        'Clear out all the scores display each team on the billboard

        GrossTotal.Score = 9999
        GrossBack.Score = 9999
        GrossFront.Score = 9999
        With m_SCTeam
            ' Turns the tournament player ID into the slot index that every PlayerXxx property
            ' below uses on the team scorecard.
            nPlayerPosition = .GetPlayerPosition(TournamentPlayerID)
            .PlayerGrossTotal(nPlayerPosition) = GrossTotal
            .PlayerGrossFront(nPlayerPosition) = GrossFront
            .PlayerGrossBack(nPlayerPosition) = GrossBack

            If m_nSide = TPPSide.BACK Then
                .PlayerSetGross(nPlayerPosition, nHole - 9) = hsScore
            Else
                .PlayerSetGross(nPlayerPosition, nHole) = hsScore
            End If


            .CalculateScoresPlayer(nPlayerPosition)

            ' The team totals read next come from this call, so it must run after the player's own
            ' recalculation.
            .CalculateScoresTeam()

            HoleGrossStringArray = .TeamGross
            HoleNetStringArray = .TeamNet

            HoleSBFGrossStringArray = .TeamGrossStableford
            HoleSBFNetStringArray = .TeamNetStableford


            'copy the front so we can compare to par
            GrossTotal = .TeamGrossTotal
            GrossBack = .TeamGrossBack
            GrossFront = .TeamGrossFront
            NetTotal = .TeamNetTotal
            NetBack = .TeamNetBack
            NetFront = .TeamNetFront

            'Stableford Totals
            SBFGrossTotal = .TeamGrossStablefordTotal
            SBFGrossBack = .TeamGrossStablefordBack
            SBFGrossFront = .TeamGrossStablefordFront
            SBFNetTotal = .TeamNetStablefordTotal
            SBFNetBack = .TeamNetStablefordBack
            SBFNetFront = .TeamNetStablefordFront
        End With


        'Display the Information
        With Me.grdScoring
            Dim iScoringCol As ScoringGridColumns
            'Display next play score
            For i As Integer = 1 To m_nHoles
                If m_nSide = TPPSide.BACK Then
                    iScoringCol = Me.GetScoringGridColumnFromHole(i + 9)
                Else
                    iScoringCol = Me.GetScoringGridColumnFromHole(i)
                End If
                .Item(ScoringGridRows.TeamGross, iScoringCol) = ScoreFormat(HoleGrossStringArray(i))
                .Item(ScoringGridRows.TeamNet, iScoringCol) = ScoreFormat(HoleNetStringArray(i))
                .Item(ScoringGridRows.TeamGrossPoints, iScoringCol) = ScoreFormat(HoleSBFGrossStringArray(i))
                .Item(ScoringGridRows.TeamNetPoints, iScoringCol) = ScoreFormat(HoleSBFNetStringArray(i))

            Next

            'Update the full field Score
            .Item(ScoringGridRows.TeamGross, ScoringGridColumns.Out) = ScoreFormat(GrossFront.Score)
            .Item(ScoringGridRows.TeamGross, ScoringGridColumns.[In]) = ScoreFormat(GrossBack.Score)
            .Item(ScoringGridRows.TeamGross, ScoringGridColumns.Total) = ScoreFormat(GrossTotal.Score)


            .Item(ScoringGridRows.TeamNet, ScoringGridColumns.Out) = ScoreFormat(NetFront.Score)
            .Item(ScoringGridRows.TeamNet, ScoringGridColumns.[In]) = ScoreFormat(NetBack.Score)
            .Item(ScoringGridRows.TeamNet, ScoringGridColumns.Total) = ScoreFormat(NetTotal.Score)

            'Update the stableford values
            .Item(ScoringGridRows.TeamGrossPoints, ScoringGridColumns.Out) = ScoreFormat(SBFGrossFront.Score)
            .Item(ScoringGridRows.TeamGrossPoints, ScoringGridColumns.[In]) = ScoreFormat(SBFGrossBack.Score)
            .Item(ScoringGridRows.TeamGrossPoints, ScoringGridColumns.Total) = ScoreFormat(SBFGrossTotal.Score)

            .Item(ScoringGridRows.TeamNetPoints, ScoringGridColumns.Out) = ScoreFormat(SBFNetFront.Score)
            .Item(ScoringGridRows.TeamNetPoints, ScoringGridColumns.[In]) = ScoreFormat(SBFNetBack.Score)
            .Item(ScoringGridRows.TeamNetPoints, ScoringGridColumns.Total) = ScoreFormat(SBFNetTotal.Score)
        End With
    End Sub


    ''' <summary>
    ''' For front/back entry: hole 10 stores hsScore as the player's front total, and any other hole
    ''' value stores it as the back total. The team is then recalculated; this method writes nothing
    ''' to the grid.
    ''' </summary>
    Private Sub UpdateTeamScoresFB(ByVal TournamentPlayerID As Integer, ByVal nHole As Integer, ByVal hsScore As HoleScore)
        Dim GrossTotal As HoleScore
        Dim NetTotal As HoleScore
        Dim nPlayerPosition As Integer

        'Clear out all the scores display each team on the billboard
        GrossTotal.Score = 9999
        With m_SCTeam
            nPlayerPosition = .GetPlayerPosition(TournamentPlayerID)
            .PlayerGrossTotal(nPlayerPosition) = GrossTotal
            If nHole = 10 Then
                .PlayerGrossFront(nPlayerPosition) = hsScore
            Else
                .PlayerGrossBack(nPlayerPosition) = hsScore
            End If
            .CalculateScoresPlayer(nPlayerPosition)
            .CalculateScoresTeam()
            GrossTotal = .TeamGrossTotal
            NetTotal = .TeamNetTotal
        End With
    End Sub

    ''' <summary>
    ''' For total-score entry: hsScore becomes the player's gross total directly, before the player
    ''' and team are recalculated. No hole or grid cell is touched.
    ''' </summary>
    Private Sub UpdateTeamScoresTS(ByVal TournamentPlayerID As Integer, ByVal hsScore As HoleScore)
        Dim GrossTotal As HoleScore
        Dim NetTotal As HoleScore
        Dim nPlayerPosition As Integer

        'Clear out all the scores display each team on the billboard
        GrossTotal = hsScore
        With m_SCTeam
            nPlayerPosition = .GetPlayerPosition(TournamentPlayerID)
            .PlayerGrossTotal(nPlayerPosition) = GrossTotal
            .CalculateScoresPlayer(nPlayerPosition)
            .CalculateScoresTeam()
            GrossTotal = .TeamGrossTotal
            NetTotal = .TeamNetTotal
        End With
    End Sub


    ''' <summary>
    ''' Parses the text in rows 3 and 1 of the hole's column, treated here as par and score, and
    ''' styles row 3 by the sign of score minus par. A difference of zero gives EvenPar; negative
    ''' and positive differences each select one of the other two named styles. If either parse
    ''' fails, the OverPar style is applied.
    ''' </summary>
    Private Sub SetScoreColor(ByVal nHole As Integer)
        Dim nScore As Double
        Dim nPar As Double
        Dim iColumn As ScoringGridColumns
        Dim nParValue As Integer
        Dim nScoreValue As Integer
        Dim nDiffParValue As Integer

        With grdScoring
            iColumn = Me.GetScoringGridColumnFromHole(nHole)

            ' NumberStyles.Integer accepts only whole numbers with an optional sign and
            ' surrounding whitespace. Text such as "X5" or an empty cell fails here and falls to
            ' the fallback style.
            If Double.TryParse(Convert.ToString(.Item(3, iColumn)), _
                            System.Globalization.NumberStyles.Integer, _
                            System.Globalization.CultureInfo.CurrentCulture, nPar) Then
                nParValue = CInt(nPar)
                If Double.TryParse(Convert.ToString(.Item(1, iColumn)), _
                    System.Globalization.NumberStyles.Integer, _
                    System.Globalization.CultureInfo.CurrentCulture, nScore) Then
                    nScoreValue = CInt(nScore)
                    nDiffParValue = nScoreValue - nParValue
                    If nDiffParValue = 0 Then
                        .SetCellStyle(3, iColumn, .Styles("EvenPar"))
                    Else
                        If nDiffParValue < 0 Then
                            .SetCellStyle(3, iColumn, .Styles("OverPar"))
                        Else
                            If nDiffParValue > 0 Then
                                .SetCellStyle(3, iColumn, .Styles("UnderPar"))
                            End If
                        End If
                    End If
                Else
                    .SetCellStyle(3, iColumn, .Styles("OverPar"))
                End If
            Else
                .SetCellStyle(3, iColumn, .Styles("OverPar"))
            End If
        End With
    End Sub


    ''' <summary>
    ''' Upper-cases the text so a lowercase x counts. For example, Nothing or "" gives X=False,
    ''' 9999; "X" or "XX" gives X=True, 9999; "X5" gives X=True, 5; "5" gives X=False, 5. Any other
    ''' non-numeric text makes CInt throw InvalidCastException.
    ''' </summary>
    Private Function GetHoleScoreFromString(ByVal szScore As String) As HoleScore
        Dim hsReturnY As HoleScore

        If szScore Is Nothing OrElse szScore.Length = 0 Then
            hsReturnY.X = False
            hsReturnY.Score = 9999
        Else
            szScore = szScore.ToUpper()
            If szScore.StartsWith("X") Then
                If szScore.Length = 1 Then
                    hsReturnY.X = True
                    hsReturnY.Score = 9999
                Else
                    hsReturnY.X = True
                    If szScore.Substring(1) = "X" Then
                        hsReturnY.Score = 9999
                    Else
                        hsReturnY.Score = CInt(szScore.Substring(1))
                    End If
                End If
            Else
                hsReturnY.X = False
                hsReturnY.Score = CInt(szScore)
            End If
        End If
        Return hsReturnY
    End Function

    ''' <summary>
    ''' Selects the rows matching szMemberSelect in ascending Round order and sums their Total
    ''' column. When the table name ends in "Stableford", it also sums the Chicago column. The sums
    ''' are stored only on the last row, the highest round; for example, 72 and 75 put 147 on the
    ''' round 2 row.
    ''' </summary>
    Private Sub SetSubTotal(ByVal szMemberSelect As String, ByVal Table As String)
        Dim p() As System.Data.DataRow
        Dim fIsStableford As Boolean
        Dim nTotal As Integer
        Dim nChicago As Integer   ' the stableford value multiplied by multiplier
        Dim i As Integer
        Dim dr As DataRow

        ' The filter must match at least one row: with none, GetUpperBound returns -1 and p(-1)
        ' below throws.
        p = m_dsScores.Tables(Table).Select(szMemberSelect, "Round ASC")
        fIsStableford = Table.EndsWith("Stableford")

        For i = 0 To p.GetUpperBound(0)
            nTotal += CType(p(i).Item("Total"), Integer)
            If fIsStableford Then
                nChicago += CType(p(i).Item("Chicago"), Integer)
            End If
        Next i

        ' A round still holding 9999 pushes the sum past 9999, so both sums are capped at 9999
        ' instead of showing a larger number.
        If nTotal > 9999 Then
            nTotal = 9999
            nChicago = 9999
        End If

        dr = p(p.GetUpperBound(0))
        dr.Item("SubTotalX") = False
        dr.Item("SubTotal") = nTotal
        If fIsStableford Then
            dr.Item("ChicagoSubTotal") = nChicago
        End If

    End Sub

    ''' <summary>
    ''' Returns Yes at once when the auto-save menu option is checked. Otherwise it asks a
    ''' Yes/No/Cancel question naming m_szNameInProgress, so callers must handle all three results.
    ''' </summary>
    Private Function OkToSaveScores() As System.Windows.Forms.DialogResult
        'Always save scores if option is on
        If Me.mnuOptionsAutoSave.Checked Then
            Return System.Windows.Forms.DialogResult.Yes
        End If

        Return System.Windows.Forms.MessageBox.Show(String.Format("Would you like to save scores for {0}?", m_szNameInProgress), _
            "Tournament Pairing Program", _
            System.Windows.Forms.MessageBoxButtons.YesNoCancel, _
            System.Windows.Forms.MessageBoxIcon.Question)
    End Function

    ''' <summary>
    ''' Writes the same billboard text into the Team column of every grid row whose TeamSort cell
    ''' matches the formatted team name. A first entry of 0 or less means no match, and nothing is
    ''' written.
    ''' </summary>
    Private Sub SetTeamBillBoard(ByVal szFormatedTeamName As String, ByVal szTeamName As String, ByVal szGross As String, ByVal szNet As String, ByVal szTotalGross As String, ByVal szTotalNet As String)
        Dim nrow() As Integer
        Dim i As Integer
        Dim szLookAtBillboard As String

        With grdPlayers
            nrow = GetTeamRows(szFormatedTeamName)
            If nrow(0) > 0 Then

                szLookAtBillboard = GetTeamBillBoardString(szFormatedTeamName, szTeamName, szGross, szNet, szTotalGross, szTotalNet)

                For i = 0 To nrow.GetUpperBound(0)
                    .Item(nrow(i), CInt(PlayerGridColumns.Team)) = szLookAtBillboard
                Next i
            End If
        End With
    End Sub

    ''' <summary>
    ''' Decides what to show from the words "Gross", "Net" and "Totals" in ddcShow's text; totals
    ''' are always hidden on the first round. The gross part and the net part each become "round -
    ''' total", or whichever half is present, and the two are joined by a line break. For example,
    ''' "Gross Net Totals" with 72/145 and 68/137 gives the team name, then "72 - 145", then "68 -
    ''' 137", each on its own line.
    ''' </summary>
    Private Function GetTeamBillBoardString(ByVal szFormatedTeamName As String, ByVal szTeamName As String, ByVal szGross As String, ByVal szNet As String, ByVal szTotalGross As String, ByVal szTotalNet As String) As String

        Dim bShowGross As Boolean
        Dim bShowNet As Boolean
        Dim bShowTotals As Boolean

        Dim nRow() As Integer
        Dim sztemp As String = ddcShow.Text

        bShowGross = sztemp.IndexOf("Gross") >= 0
        bShowNet = sztemp.IndexOf("Net") >= 0
        bShowTotals = sztemp.IndexOf("Totals") >= 0 And Not m_bFirstRound

        If Not bShowGross Then
            szGross = Nothing
            szTotalGross = Nothing
        Else
            If Not bShowTotals Then
                szTotalGross = Nothing
            End If
        End If

        If Not bShowNet Then
            szNet = Nothing
            szTotalNet = Nothing
        Else
            If Not bShowTotals Then
                szTotalNet = Nothing
            End If
        End If

        ' sztemp is reused here to hold the gross line; it no longer holds the combo text.
        sztemp = szGross
        If Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(sztemp) And Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szTotalGross) Then
            sztemp = sztemp & " - " & szTotalGross
        ElseIf GARMEREX.Infrastructure.Utilities.General.StringEmpty(sztemp) And Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szTotalGross) Then
            sztemp = szTotalGross
        End If

        Dim szNetLine As String = szNet
        If Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szNetLine) And Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szTotalNet) Then
            szNetLine = szNetLine & " - " & szTotalNet
        ElseIf GARMEREX.Infrastructure.Utilities.General.StringEmpty(szNetLine) And Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szTotalNet) Then
            szNetLine = szTotalNet
        End If

        If Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(sztemp) And Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szNetLine) Then
            sztemp = sztemp & vbNewLine & szNetLine
        ElseIf GARMEREX.Infrastructure.Utilities.General.StringEmpty(sztemp) And Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(szNetLine) Then
            sztemp = szNetLine
        ElseIf GARMEREX.Infrastructure.Utilities.General.StringEmpty(sztemp) And GARMEREX.Infrastructure.Utilities.General.StringEmpty(szNetLine) Then
            sztemp = " "
        End If

        If Not GARMEREX.Infrastructure.Utilities.General.StringEmpty(sztemp) Then
            szTeamName = szTeamName & vbNewLine & sztemp
        End If

        Return szTeamName

    End Function


    ''' <summary>
    ''' Collects the row numbers whose TeamSort cell exactly and case-sensitively matches the name,
    ''' searching from row 1 without wrapping. Each new search starts just after the last hit, so
    ''' the loop ends once FindRow reports no further match.
    ''' </summary>
    Private Function GetTeamRows(ByVal szFormatedTeamName As String) As Integer()
        Dim nrow(0) As Integer
        Dim nTemp As Integer

        'Find each row that belongs to the team
        With grdPlayers
            nTemp = .FindRow(szFormatedTeamName, 1, CInt(PlayerGridColumns.TeamSort), True, True, False)
            ' Entry 0 always holds the first search result, even when that result means no match;
            ' callers test it before using the array.
            nrow(0) = nTemp

            While (nTemp > 0)
                nTemp = .FindRow(szFormatedTeamName, nTemp + 1, CInt(PlayerGridColumns.TeamSort), True, True, False)
                If nTemp > 0 Then
                    ReDim Preserve nrow(nrow.GetUpperBound(0) + 1)
                    nrow(nrow.GetUpperBound(0)) = nTemp
                End If
            End While
        End With
        Return nrow
    End Function


#End Region

    ''' <summary>
    ''' Clicking the same column again flips the direction; clicking a new column starts ascending.
    ''' For the four columns listed, the grid's own sort is cancelled and replaced by sorts on
    ''' hidden key columns, and ShowSortAt puts the sort glyph on the clicked column. Any other
    ''' column is sorted by the grid as usual.
    ''' </summary>
    Private Sub grdPlayers_BeforeSort(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdPlayers.BeforeSort
        Dim nSortFlag As SortFlags
        Dim nColumn As PlayerGridColumns = CType(e.Col, PlayerGridColumns)
        If nColumn = m_nSortColLast Then
            m_bSortAscending = Not m_bSortAscending
        Else
            m_bSortAscending = True
        End If

        If m_bSortAscending Then
            nSortFlag = SortFlags.Ascending
        Else
            nSortFlag = SortFlags.Descending
        End If

        Select Case nColumn
            Case PlayerGridColumns.TimeTee
                With Me.grdPlayers
                    ' Each column is sorted in turn, ending with PlayDate. TeeTime below uses the
                    ' same sequence with the tee and time keys swapped.
                    .Sort(nSortFlag, CInt(PlayerGridColumns.TeamSortSecondary))
                    .Sort(nSortFlag, CInt(PlayerGridColumns.TeeSort))
                    .Sort(nSortFlag, CInt(PlayerGridColumns.TimeSort))
                    .Sort(nSortFlag, CInt(PlayerGridColumns.PlayDate))
                    .ShowSortAt(nSortFlag, CInt(nColumn))
                End With
                e.Cancel = True
            Case PlayerGridColumns.TeeTime
                With Me.grdPlayers
                    .Sort(nSortFlag, CInt(PlayerGridColumns.TeamSortSecondary))
                    .Sort(nSortFlag, CInt(PlayerGridColumns.TimeSort))
                    .Sort(nSortFlag, CInt(PlayerGridColumns.TeeSort))
                    .Sort(nSortFlag, CInt(PlayerGridColumns.PlayDate))
                    .ShowSortAt(nSortFlag, CInt(nColumn))
                End With
                e.Cancel = True
            Case PlayerGridColumns.Flight
                With Me.grdPlayers
                    .Sort(nSortFlag, CInt(PlayerGridColumns.FlightSort))
                    .ShowSortAt(nSortFlag, CInt(nColumn))
                End With
                e.Cancel = True
            Case PlayerGridColumns.Team
                With Me.grdPlayers
                    .Sort(nSortFlag, CInt(PlayerGridColumns.TeamSortSecondary))
                    .Sort(nSortFlag, CInt(PlayerGridColumns.TeamSort))
                    .ShowSortAt(nSortFlag, CInt(nColumn))
                End With
                e.Cancel = True
            Case Else
        End Select
        ' Recorded for every column, including the ones left to the grid, so the next click can
        ' tell whether to toggle.
        m_nSortColLast = CType(e.Col, PlayerGridColumns)
    End Sub

    ''' <summary>
    ''' Only the Status and Gross columns can be edited. A status that parses to WD is locked.
    ''' Enum.Parse throws if the cell text is not a TPPStatus name.
    ''' </summary>
    Private Sub grdPlayers_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPlayers.BeforeEdit
        Select Case e.Col
            Case PlayerGridColumns.Status
                Dim nStatusCode As TPPStatus = CInt(System.Enum.Parse(GetType(TPPStatus), Me.grdPlayers.Item(e.Row, CInt(PlayerGridColumns.Status)).ToString))
                e.Cancel = nStatusCode = TPPStatus.WD
            Case PlayerGridColumns.Gross
                ' Gross can be typed in the player grid only under the player total, front/back
                ' and hole-by-hole entry methods.
                Select Case Me.m_objScoringSettings.ScoreEntryMethod
                    Case ScoreEntryMethod.PlayerTS, ScoreEntryMethod.PlayerFB, ScoreEntryMethod.PlayerHBH
                        e.Cancel = False
                    Case Else
                        e.Cancel = True
                End Select
            Case Else
                e.Cancel = True

        End Select
    End Sub

    ''' <summary>
    ''' Marks the status dirty, so the next row change or a non-advancing Enter posts this player's
    ''' scores.
    ''' </summary>
    Private Sub grdPlayers_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPlayers.AfterEdit
        m_bDirtyStatus = True
    End Sub

    ''' <summary>
    ''' Runs only when both the old and the new row are data rows, not fixed header rows. The old
    ''' player is posted first, if its ID is positive and either dirty flag is set; then the new
    ''' row's player is loaded into slot 1. A column-only move keeps the same row, so it also
    ''' re-posts and reloads that player.
    ''' </summary>
    Private Sub grdPlayers_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdPlayers.AfterRowColChange
        Dim TournamentPlayerID As Integer
        Dim nOldRow As Integer
        Dim nRow As Integer

        nOldRow = e.OldRange.r1
        nRow = e.NewRange.r1

        With grdPlayers
            If (nOldRow >= .Rows.Fixed) AndAlso (nRow >= .Rows.Fixed) Then
                ' Save any changes that have been made so far.
                TournamentPlayerID = CInt(.Item(nOldRow, CInt(PlayerGridColumns.ID)))
                If TournamentPlayerID > 0 AndAlso (m_bDirty OrElse m_bDirtyStatus) Then
                    PostScores(TournamentPlayerID, nOldRow)
                End If
                'Load the new Values
                TournamentPlayerID = CInt(.Item(nRow, CInt(PlayerGridColumns.ID)))
                If TournamentPlayerID > 0 Then
                    LoadPlayer(TournamentPlayerID, 1)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Enter is marked handled so the players grid does not act on it. Focus moves to the first
    ''' score column of grdScoring; for Chip_Pool scoring, the cursor is also placed on the team
    ''' gross row.
    ''' </summary>
    Private Sub grdPlayers_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdPlayers.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
            If m_objScoringSettings.ScoringMethod = TPPScoringMethod.Chip_Pool Then
                grdScoring.Row = ScoringGridRows.TeamGross
            End If
            grdScoring.Col = GetFirstScoreColumn(False)
            grdScoring.Focus()
        End If
    End Sub


    Private Sub grdPlayers_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdPlayers.MouseDown
        'Changes the way scoring was entered by the player - show the entered scores or hide the entered scores
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The options menu opens at the pointer, in grdPlayers' own coordinates.
            mnuOptions.Show(Me.grdPlayers, New Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' When hiding, only rows whose Gross cell is Nothing stay visible, and if the current row
    ''' becomes hidden the first visible row is selected in the Player column. If no row is left
    ''' visible, the selection is not moved. Redraw is suspended and then restored to its prior
    ''' value.
    ''' </summary>
    Private Sub SetEnteredScoresVisible(ByVal bHideEnteredScores As Boolean)
        Dim iRedraw As Boolean
        Dim iRow As Integer

        With grdPlayers
            iRedraw = .Redraw
            .Redraw = False

            'Changes the way scoring was entered on the scoring screen view for the user
            If bHideEnteredScores Then
                'We are hiding the scores already entered; which means, we need to hiding the players that have scores
                For iRow = .Rows.Fixed To .Rows.Count - 1
                    ' We do not want the rows to be hidden if there is a status indicator for those rows
                    .Rows(iRow).Visible = (.Item(iRow, CInt(PlayerGridColumns.Gross)) Is Nothing)
                Next
                'if the current row is not visible set it to the first one that is visible
                If Not .Rows(.Row).Visible Then
                    For iRow = .Rows.Fixed To .Rows.Count - 1
                        If .Rows(iRow).Visible Then
                            .Select(iRow, CInt(PlayerGridColumns.Player), True)
                            Exit For
                        End If
                    Next
                End If
            Else
                'We are showing the scores that were missed
                For iRow = .Rows.Fixed To .Rows.Count - 1
                    .Rows(iRow).Visible = True
                Next
            End If

            .Redraw = iRedraw
        End With
    End Sub

    Private Sub GetStablefordArray()
        ' Copies the tournament's Stableford points for keys -4 to 4 into m_nPoints indices 0 to
        ' 8; for example, key -2 goes to index 2. m_nPoints must hold at least nine entries.
        Dim objStablefordPoints As GARMEREX.TPP.BusinessLayer.CTournamentStableford = g_objTournament.Stableford()
        Dim i As Integer
        For i = -4 To 4
            m_nPoints(i + 4) = objStablefordPoints.Points(i)
        Next
    End Sub

    ''' <summary>
    ''' With bAdvance, the row moves down one unless it is already the last row. Without it, the
    ''' current row's player is posted if its ID is positive and either dirty flag is set, and the
    ''' row stays put. Either way, focus returns to the players grid.
    ''' </summary>
    Private Sub ProcessScoringEnterKey(Optional ByVal bAdvance As Boolean = True)
        Dim nTournamentPlayerID As Integer
        With grdPlayers
            If bAdvance Then
                If .Row <> .Rows.Count - 1 Then
                    .Row += 1
                End If
            Else
                ' Save any changes that have been made so far.
                nTournamentPlayerID = Convert.ToInt32(.Item(.Row, CInt(PlayerGridColumns.ID)))
                If nTournamentPlayerID > 0 AndAlso (m_bDirty OrElse m_bDirtyStatus) Then
                    Me.PostScores(nTournamentPlayerID, .Row)
                End If
            End If
            .Focus()
        End With
    End Sub

End Class
