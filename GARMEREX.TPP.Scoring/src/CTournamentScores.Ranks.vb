' Ranks each round's player and team result tables in a DataSet and then writes display ranks that
' carry a "T" prefix on ties. SetRanks walks the rounds and calls SetRanksByRound. SetRanksByRound
' picks the score column, has SetRanksToDataTable write numeric ranks over a view sorted by
' CreateSortString, and then calls SetRankDisplay. The range overloads re-rank a window of
' positions in the temporary rank column, so AddTempRankColumns must run before them. Pairing
' tie-breaks compare the PairingTie_ columns, which only AddPairingInfo fills.
Option Strict On
Option Explicit On

Imports GARMEREX.TPP.Infrastructure.TPPDatabase
Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.TPP.Infrastructure
Imports System.Text

Partial Public Class CTournamentScores


    ''' <summary>
    ''' Makes sure every table has the seven PairingTie_ columns, then fills them from the tee-time
    ''' lookup for each row whose ID and round are found. Rows with no match keep DBNull in those
    ''' columns. The row's ID and TournamentRoundID must not be null, or CInt throws.
    ''' </summary>
    Private Sub AddPairingInfo(ByRef ds As DataSet)
        Dim dtPlayer As DataTable
        Dim dtTeam As DataTable
        Dim dtWork As DataTable
        Dim szIDFieldName As String
        Dim dt As DataTable
        Dim dtr As DataRow
        Dim drTie As DataRow
        Dim nID As Integer
        Dim nRoundID As Integer
        Dim aszKey() As Object
        Dim dc As DataColumn
        Dim szColumnName As String

        For Each dt In ds.Tables
            With dt.Columns
                If Not .Contains("PairingTie_Hour") Then
                    .Add("PairingTie_Hour", GetType(Integer))
                End If
                If Not .Contains("PairingTie_Minute") Then
                    .Add("PairingTie_Minute", GetType(Integer))
                End If
                If Not .Contains("PairingTie_Tee") Then
                    .Add("PairingTie_Tee", GetType(Integer))
                End If
                If Not .Contains("PairingTie_SubTee") Then
                    .Add("PairingTie_SubTee", GetType(String))
                End If
                If Not .Contains("PairingTie_Position") Then
                    .Add("PairingTie_Position", GetType(Integer))
                End If
                If Not .Contains("PairingTie_CourseID") Then
                    .Add("PairingTie_CourseID", GetType(Integer))
                End If
                If Not .Contains("PairingTie_PrimaryCourse") Then
                    .Add("PairingTie_PrimaryCourse", GetType(Boolean))
                End If
            End With
            ' Tables whose name starts with "Player" are keyed by TournamentPlayerID, and any
            ' other table is treated as a team table. Each lookup table is queried at most once
            ' per call and then shared by all tables of that kind.
            If (dt.TableName.StartsWith("Player")) Then
                If (dtPlayer Is Nothing) Then
                    dtPlayer = AddPairingInfoGetTable(False)
                End If
                dtWork = dtPlayer
                szIDFieldName = "TournamentPlayerID"
            Else
                If (dtTeam Is Nothing) Then
                    dtTeam = AddPairingInfoGetTable(True)
                End If
                dtWork = dtTeam
                szIDFieldName = "TeamID"
            End If
            For Each dtr In dt.Rows
                nID = CInt(dtr(szIDFieldName))
                nRoundID = CInt(dtr("TournamentRoundID"))
                aszKey = New Object() {nID, nRoundID}
                ' Find depends on the two-column primary key that AddPairingInfoGetTable sets,
                ' with the ID first and the round second.
                drTie = dtWork.Rows.Find(aszKey)
                If drTie IsNot Nothing Then
                    For Each dc In dtWork.Columns
                        szColumnName = dc.ColumnName.ToUpper
                        ' Each lookup column other than the key maps onto the column with the same
                        ' name plus a PairingTie_ prefix. For example, Hour goes to
                        ' PairingTie_Hour and the aliased CourseID goes to PairingTie_CourseID.
                        If szColumnName <> "ID" AndAlso szColumnName <> "TOURNAMENTROUNDID" Then
                            dtr(String.Format("PairingTie_{0}", dc.ColumnName)) = drTie(dc.ColumnName)
                        End If

                    Next
                End If
            Next
        Next dt
    End Sub

    ''' <summary>
    ''' Builds a call to the player or team tie-break function with the tournament ID and a literal
    ''' 0. Team calls also pass m_nTeamGroupID. The values are appended as integers, not as
    ''' parameters.
    ''' </summary>
    Private Function AddPairingInfoGetTable(ByVal bTeams As Boolean) As DataTable
        Dim dt As DataTable
        Dim sb As New StringBuilder
        With sb
            .Append("SELECT ")
            If bTeams Then
                .Append("TeamID ID, ")
            Else
                .Append("TournamentPlayerID ID, ")
            End If
            ' The aliases ID and CourseID give the player and team results the same column names.
            ' This is what lets AddPairingInfo map them generically onto PairingTie_ columns.
            .Append("TournamentRoundID, Hour, Minute, Tee, subTee, Position, TournamentCourseID CourseID, PrimaryCourse")
            .Append(" FROM dbo.")
            If bTeams Then
                .Append("ScoringPairingTieBreakingTeams")
            Else
                .Append("ScoringPairingTieBreakingPlayers")
            End If
            .Append("(")
            .Append(m_nTournamentID)
            .Append(",0")
            If bTeams Then
                .Append(",")
                .Append(m_nTeamGroupID)
            End If
            .Append(")")
        End With
        dt = TPPDatabase.PopulateDataTable(sb.ToString)
        With dt
            ' Setting this key throws if the result holds two rows for the same ID and round. The
            ' key is also what makes Rows.Find work.
            .PrimaryKey = New DataColumn() {.Columns("ID"), .Columns("TournamentRoundID")}
        End With
        Return dt
    End Function

    ''' <summary>
    ''' Ranks every round in m_objRounds up to m_nRounds. Each round uses the tournament-wide
    ''' tie-break method, unless the round turns tie-breaking off; then it is ranked with None, so
    ''' equal totals always share a rank.
    ''' </summary>
    Private Sub SetRanks(ByRef ds As DataSet, ByVal bSubTotal As Boolean, ByVal nCardMatchMethod As TPPCardMatchMethod)
        Dim i As Integer
        Dim nTieBreak As TPPTieBreakMethod
        Dim nTournamentRoundID As Integer
        Dim rnd As CRound

        For i = 0 To m_nRounds - 1
            nTieBreak = m_nTieBreakMethod
            rnd = DirectCast(m_objRounds(i), CRound)
            If Not rnd.ApplyTieBreaking Then
                nTieBreak = TPPTieBreakMethod.None
            End If
            nTournamentRoundID = rnd.TournamentRoundID
            SetRanksByRound(nTournamentRoundID, ds, bSubTotal, nTieBreak, nCardMatchMethod)
        Next
    End Sub

    ''' <summary>
    ''' Re-ranks only the rounds that apply tie-breaking, inside the given range. Rounds that do not
    ''' apply it keep the ranks they already have.
    ''' </summary>
    Private Sub SetRanks(ByVal objTieBreakRange As CTieBreakRange, ByRef ds As DataSet, ByVal bSubTotal As Boolean, _
        ByVal nCardMatchMethod As TPPCardMatchMethod)
        Dim i As Integer
        Dim rnd As CRound
        Dim nTournamentRoundID As Integer

        For i = 0 To m_nRounds - 1
            rnd = DirectCast(m_objRounds(i), CRound)
            nTournamentRoundID = rnd.TournamentRoundID
            If rnd.ApplyTieBreaking Then
                SetRanksByRound(nTournamentRoundID, objTieBreakRange, ds, bSubTotal, nCardMatchMethod)

            End If
        Next i
    End Sub

    ''' <summary>
    ''' Turns numeric ranks into display text. A rank held by two or more rows within a flight shows
    ''' as "T" plus the number, and a unique rank shows as the bare number. For example, numeric
    ''' ranks 1,2,2,4 display as "1","T2","T2","4". The numeric ranks must already be set, because
    ''' the view is sorted on them.
    ''' </summary>
    Private Sub SetRankDisplay(ByRef dt As DataTable, ByVal szFilter As String, ByVal szRankField As String, ByVal szRankFieldNumeric As String)
        Dim nRank, nLastRank As Integer
        Dim drv, drvPrior As DataRowView
        Dim bSpan As Boolean
        Dim szRank As String
        Dim dv As DataView
        Dim nFlight, nLastFlight As Integer

        nLastRank = 0
        bSpan = True
        ' Sorting by flight and then rank puts equal ranks next to each other. The loop therefore
        ' only needs to compare each row with the one before it.
        dv = New DataView(dt, szFilter, String.Format("FlightID, {0}", szRankFieldNumeric), DataViewRowState.CurrentRows)
        For Each drv In dv
            nRank = CInt(drv(szRankFieldNumeric))
            nFlight = CInt(NullToValue(drv("FlightID"), 0))
            ' On a new flight the rank history is reset, so rank 1 in the next flight is not
            ' mistaken for a tie. nLastFlight starts at 0, which matches rows whose FlightID is
            ' null.
            If nFlight <> nLastFlight Then
                nLastRank = 0
                If drvPrior IsNot Nothing Then
                    drvPrior(szRankField) = szRank
                End If
                nLastFlight = nFlight
            End If
            ' The first row of a rank is held in drvPrior and written late, since it can only get
            ' its "T" once a second row with the same rank turns up.
            If nRank <> nLastRank Then
                If drvPrior IsNot Nothing Then
                    drvPrior(szRankField) = szRank
                End If
                nLastRank = nRank
                szRank = nRank.ToString
                bSpan = True
                drvPrior = drv
            Else
                ' The second row of a tie rewrites the held first row with the T text and clears
                ' drvPrior. Later rows in the same tie are then written directly.
                If bSpan Then
                    szRank = String.Format("T{0}", nRank)
                    drvPrior(szRankField) = szRank
                    bSpan = False
                    drvPrior = Nothing
                End If
                drv(szRankField) = szRank
            End If
        Next
        ' The last held row has not been written by the loop yet.
        If drvPrior IsNot Nothing Then
            drvPrior(szRankField) = szRank
        End If
    End Sub


    ''' <summary>
    ''' Ranks one round in every table, by total or by subtotal. For Chicago scoring the Chicago
    ''' column is used only in tables that have it; other tables fall back to the ordinary column.
    ''' </summary>
    Private Sub SetRanksByRound(ByVal nTournamentRoundID As Integer, ByRef ds As DataSet, _
                ByVal bSubTotal As Boolean, ByVal nTieBreakmethod As TPPTieBreakMethod, ByVal nCardMatchMethod As TPPCardMatchMethod)
        Dim szRank As String = mc_szFieldRank
        Dim szRankNumeric As String = mc_szFieldRankNumeric
        Dim dt As DataTable
        Dim szTotal As String
        Dim sbWork As StringBuilder
        If bSubTotal Then
            szRank = mc_szFieldSubTotalRank
            szRankNumeric = mc_szFieldSubTotalRankNumeric
        End If
        For Each dt In ds.Tables
            sbWork = New StringBuilder
            With sbWork
                .Append("TournamentRoundID = ")
                .Append(nTournamentRoundID)
            End With
            If bSubTotal Then
                If m_nScoreType = TPPScoreType.Chicago AndAlso _
                dt.Columns.Contains(mc_szFieldSubtotalChicago) Then
                    szTotal = mc_szFieldSubtotalChicago
                Else
                    szTotal = mc_szFieldSubTotal
                End If

            Else
                If m_nScoreType = TPPScoreType.Chicago AndAlso _
                dt.Columns.Contains(mc_szFieldTotalChicago) Then
                    szTotal = mc_szFieldTotalChicago
                Else
                    szTotal = mc_szFieldTotal
                End If
            End If
            ' The numeric ranks must be written first, because SetRankDisplay sorts and compares
            ' on them.
            SetRanksToDataTable(dt, sbWork.ToString, szRankNumeric, szTotal, nTieBreakmethod, nCardMatchMethod, bSubTotal)

            'Set the display field
            SetRankDisplay(dt, sbWork.ToString, szRank, szRankNumeric)

        Next dt

    End Sub

    ''' <summary>
    ''' Assigns standard competition ranks over the filtered view. Rows with equal totals share a
    ''' rank, and the next different total takes its position. For example, totals 70,71,71,72 give
    ''' 1,2,2,4. When a tie can be broken, the tied row takes its own position instead, so the pair
    ''' becomes 2,3 and 72 stays 4. nStartPosition is the first position and rank. A non-zero
    ''' nStartRank or nEndRank limits tie-breaking to that band.
    ''' </summary>
    Private Sub SetRanksToDataTable(ByRef dt As DataTable, ByVal szFilter As String, _
        ByVal szRankFieldNumeric As String, ByVal szTotalField As String, _
        ByVal nTieBreakMethod As TPPTieBreakMethod, ByVal nCardMatchMethod As TPPCardMatchMethod, _
        ByVal bSubTotal As Boolean, Optional ByVal nStartPosition As Integer = 1, _
        Optional ByVal nStartRank As Integer = 0, Optional ByVal nEndRank As Integer = 0)

        Dim nLastTotal, nTotal As Integer
        Dim drvLast As DataRowView
        Dim drv As DataRowView
        Dim dv As DataView
        Dim nCurrentPosition As Integer
        Dim nRank As Integer
        Dim szSortString As String
        Dim bAllowTieBreaking As Boolean
        Dim bRankFlightsIndividually As Boolean
        Dim nFlightID As Integer
        Dim nLastFlightID As Integer

        ' Subtotal ranking breaks ties unless the option is TotalOnly, and total ranking breaks
        ' ties unless it is SubTotalOnly.
        If bSubTotal Then
            bAllowTieBreaking = (m_nTieBreakOption <> TPPTieBreakOptions.TotalOnly)

        Else
            bAllowTieBreaking = (m_nTieBreakOption <> TPPTieBreakOptions.SubTotalOnly)
        End If
        bRankFlightsIndividually = m_bRankFlightsIndividually
        ' Flights are ranked separately only when a flight group is set. CreateSortString puts
        ' FlightID ahead of the score whenever flights are ranked separately.
        If m_nFlightGroupID = 0 Then
            bRankFlightsIndividually = False
        End If

        szSortString = CreateSortString(dt.TableName, szTotalField, bRankFlightsIndividually, _
            nTieBreakMethod, nCardMatchMethod)
        nLastFlightID = 0
        nCurrentPosition = nStartPosition
        nRank = nStartPosition
        dv = New DataView(dt, szFilter, szSortString, DataViewRowState.CurrentRows)
        drvLast = Nothing
        For Each drv In dv
            ' Each new FlightID restarts the numbering at nStartPosition and forgets the previous
            ' row, so the first row of a flight never ties with the last row of the one before.
            If bRankFlightsIndividually Then
                nFlightID = CInt(NullToValue(drv("FlightID"), 0))
                If nFlightID <> nLastFlightID Then
                    nLastFlightID = nFlightID
                    nCurrentPosition = nStartPosition
                    nRank = nStartPosition
                    drvLast = Nothing
                End If
            End If
            nTotal = CInt(drv(szTotalField))
            ' The first row keeps nRank. A later row takes its own position when its total
            ' differs, or when it is inside the band and CanTieBeBroken says it differs from the
            ' row just before it. Only adjacent rows are compared, so a tie is split at the first
            ' point where two neighbours differ.
            If drvLast Is Nothing Then
                nLastTotal = nTotal
            ElseIf nTotal <> nLastTotal OrElse (bAllowTieBreaking AndAlso _
            (nStartRank = 0 OrElse nCurrentPosition >= nStartRank) AndAlso _
            (nEndRank = 0 OrElse nRank <= nEndRank) AndAlso _
            CanTieBeBroken(drv, drvLast, nTieBreakMethod, nCardMatchMethod)) Then
                nRank = nCurrentPosition
                nLastTotal = nTotal
            End If
            drvLast = drv
            drv(szRankFieldNumeric) = nRank
            nCurrentPosition += 1
        Next

    End Sub


    '*-----------------------------------------------------------------------------
    '* method: SetRanksByRound
    '*
    '* Description: Set the ranks for a tournament round.
    '*
    '* Parameters:
    '*   nTournamentRoundID - The tournament round id.
    '*   objTieBreakRange - The tie break range.
    '*   ds - The dataset.
    '*   bSubTotal - Rank by subtotal instead of total.
    '*   nCardMatchMethod - The card matching method.
    '*
    '* Notes:
    '*-----------------------------------------------------------------------------
    Private Sub SetRanksByRound(ByVal nTournamentRoundID As Integer, ByVal objTieBreakRange As CTieBreakRange, _
        ByRef ds As DataSet, ByVal bSubTotal As Boolean, ByVal nCardMatchMethod As TPPCardMatchMethod)
        Dim dt As DataTable
        Dim szTotal As String
        Dim sbFilter As StringBuilder
        Dim szRankNumeric As String
        Dim szRank As String
        Dim bAllowTieBreaking As Boolean
        Dim bRankFlightsIndividually As Boolean
        Dim szSortString As String
        Dim nStartRank As Integer
        Dim s As String
        Dim dv As DataView

        ' These default to total, rank and total-rank columns. Unlike the other SetRanksByRound,
        ' this path never switches to the Chicago columns.
        szTotal = mc_szFieldTotal
        szRankNumeric = mc_szFieldRankNumeric
        szRank = mc_szFieldRank

        If bSubTotal Then
            bAllowTieBreaking = (m_nTieBreakOption <> TPPTieBreakOptions.TotalOnly)
        Else
            bAllowTieBreaking = (m_nTieBreakOption <> TPPTieBreakOptions.SubTotalOnly)
        End If

        If bSubTotal Then
            szTotal = mc_szFieldSubTotal
            szRank = mc_szFieldSubTotalRank
            szRankNumeric = mc_szFieldSubTotalRankNumeric
        End If
        bRankFlightsIndividually = m_bRankFlightsIndividually
        If m_nFlightGroupID = 0 Then
            bRankFlightsIndividually = False
        End If

        For Each dt In ds.Tables
            szSortString = CreateSortString(dt.TableName, szTotal, bRankFlightsIndividually, objTieBreakRange.TieBreakMethod, _
                nCardMatchMethod)
            nStartRank = 0
            ' Saves the current ranks into the temporary column so that rows outside the window
            ' keep their ranks after the final copy back. CopyTempRanks covers every row in the
            ' table, not only the filtered ones.
            CopyTempRanks(dt, szRankNumeric, mc_szFieldTempRankNumeric)
            sbFilter = New StringBuilder
            With sbFilter
                .Append("TournamentRoundID = ")
                .Append(nTournamentRoundID)
                If objTieBreakRange.FlightID > 0 Then
                    .Append(" AND FlightID = ")
                    .Append(objTieBreakRange.FlightID)
                End If
            End With
            s = sbFilter.ToString
            dv = New DataView(dt, sbFilter.ToString, szSortString, DataViewRowState.CurrentRows)
            ' StartPosition is 1-based. The rank held at that position becomes the lower bound, so
            ' every row tied with it joins the window. For example, if positions 2 and 3 are both
            ' rank 2 and StartPosition is 3, the window starts at rank 2.
            If (objTieBreakRange.StartPosition > 0) AndAlso (objTieBreakRange.StartPosition <= dv.Count) Then
                nStartRank = CInt(dv(objTieBreakRange.StartPosition - 1)(szRankNumeric))
            End If
            If nStartRank > 0 Then
                With sbFilter
                    .Append(" AND ")
                    .Append(szRankNumeric)
                    .Append(" >= ")
                    .Append(nStartRank)
                End With
            End If
            ' EndPosition is compared against rank values, not against view positions.
            If objTieBreakRange.EndPosition > 0 Then
                With sbFilter
                    .Append(" AND ")
                    .Append(szRankNumeric)
                    .Append(" <= ")
                    .Append(objTieBreakRange.EndPosition)
                End With
            End If
            If nStartRank <= 0 Then
                nStartRank = 1
            End If

            ' Numbering in the window starts at its lowest rank. StartPosition and EndPosition are
            ' passed as the band in which ties may be broken, and the results go into the
            ' temporary column.
            SetRanksToDataTable(dt, sbFilter.ToString, mc_szFieldTempRankNumeric, szTotal, objTieBreakRange.TieBreakMethod, _
                nCardMatchMethod, bSubTotal, nStartRank, objTieBreakRange.StartPosition, objTieBreakRange.EndPosition)

            ' Copies the window's new ranks back. Rows outside the window get back the values
            ' saved before re-ranking.
            CopyTempRanks(dt, mc_szFieldTempRankNumeric, szRankNumeric)
            ' The display is rebuilt from the unbounded round and flight filter, so the T markers
            ' of neighbouring rows are refreshed as well.
            SetRankDisplay(dt, s, szRank, szRankNumeric)
        Next

    End Sub

    ''' <summary>
    ''' Compares the view row at nPos with the one before it. At position 0 there is no previous
    ''' row, so the other overload returns True.
    ''' </summary>
    Private Function CanTieBeBroken(ByVal dv As DataView, ByVal nPos As Integer, _
        ByVal nTieBreak As TPPTieBreakMethod, ByVal nCardMatchMethod As TPPCardMatchMethod) As Boolean
        Dim drv, drvLast As DataRowView

        drv = dv(nPos)
        If nPos > 0 Then
            drvLast = dv(nPos - 1)
        End If
        Return CanTieBeBroken(drv, drvLast, nTieBreak, nCardMatchMethod)
    End Function

    '*-----------------------------------------------------------------------------
    '* method: CanTieBeBroken
    '*
    '* Description: Determine whether a tie between two results can be broken.
    '*
    '* Parameters:
    '*   drv - The current result.
    '*   drvLast - The previous result.
    '*   nTieBreak - The tie break method.
    '*   nCardMatchMethod - The card matching method.
    '*
    '* Notes:
    '*-----------------------------------------------------------------------------
    Private Function CanTieBeBroken(ByVal drv As DataRowView, ByVal drvLast As DataRowView, _
        ByVal nTieBreak As TPPTieBreakMethod, ByVal nCardMatchMethod As TPPCardMatchMethod) As Boolean
        Dim nHole As Integer
        Dim szHoleField As String
        Dim bAllow9, bAllow6, bAllow3, bAllow1 As Boolean

        ' Without a previous row there is nothing to tie with, so the row may always take its own
        ' position.
        If drvLast Is Nothing Then
            Return True
        End If
        ' True means the two rows differ in the tie-break data, so they may get separate ranks. A
        ' method value or card-match method that no Case handles returns the default False.
        Select Case nTieBreak
            Case TPPTieBreakMethod.None, TPPTieBreakMethod.Ranges
                Return False

            Case TPPTieBreakMethod.CardMatch
                ' Under USGA and HandicapAllocation the tie is broken when any of the four
                ' card-match sums differ.
                Select Case nCardMatchMethod
                    Case TPPCardMatchMethod.USGA, TPPCardMatchMethod.HandicapAllocation
                        bAllow9 = (CInt(drv("CardMatch9")) = CInt(drvLast("CardMatch9")))
                        bAllow6 = (CInt(drv("CardMatch6")) = CInt(drvLast("CardMatch6")))
                        bAllow3 = (CInt(drv("CardMatch3")) = CInt(drvLast("CardMatch3")))
                        bAllow1 = (CInt(drv("CardMatch1")) = CInt(drvLast("CardMatch1")))
                        If bAllow9 AndAlso bAllow6 AndAlso bAllow3 AndAlso bAllow1 Then
                            Return False
                        End If
                        Return True
                    ' Under this method each hole's allocation column, from 1 to m_nHoles, is
                    ' compared in turn. The tie is broken at the first hole that differs.
                    Case TPPCardMatchMethod.USGAHandicapAllocation
                        For nHole = 1 To m_nHoles
                            szHoleField = String.Format("CardMatchAlloc{0}", nHole)
                            If CInt(drv(szHoleField)) <> CInt(drvLast(szHoleField)) Then
                                Return True
                            End If

                        Next
                        Return False
                End Select

            ' Two null return sequences stay tied. A null against a value counts as a difference.
            Case TPPTieBreakMethod.ReturnSequence
                If drv("ReturnSequence") Is DBNull.Value Then
                    Return Not (drvLast("ReturnSequence") Is DBNull.Value)
                ElseIf (drvLast("ReturnSequence") Is DBNull.Value) Then
                    Return True
                End If
                Return (CInt(drv("ReturnSequence")) <> CInt(drvLast("ReturnSequence")))

            Case TPPTieBreakMethod.Playoff
                Return CInt(drv("Playoff")) <> CInt(drvLast("Playoff"))

            ' The tie stands only if hour, minute, tee, sub-tee, position, course and
            ' primary-course flag all match. Nulls equal nulls here, and a null sub-tee compares
            ' as an empty string because DBNull.ToString returns String.Empty.
            Case TPPTieBreakMethod.Pairing

                Dim bAllowPairingTieBreak As Boolean = True
                'Remember that if comparison routine returns true, then it's OK to tie break.  If it returns false, then 
                'we cannot do a tie break because the time and tee location are the same.
                If CompareIntegers(drv, drvLast, "PairingTie_Hour") = 0 AndAlso _
                CompareIntegers(drv, drvLast, "PairingTie_Minute") = 0 AndAlso _
                CompareIntegers(drv, drvLast, "PairingTie_Tee") = 0 AndAlso _
                String.Compare(drv("PairingTie_SubTee").ToString, drvLast("PairingTie_SubTee").ToString, True) = 0 AndAlso _
                CompareIntegers(drv, drvLast, "PairingTie_Position") = 0 AndAlso _
                CompareIntegers(drv, drvLast, "PairingTie_CourseID") = 0 AndAlso _
                CompareBooleans(drv, drvLast, "PairingTie_PrimaryCourse") = 0 Then
                    bAllowPairingTieBreak = False
                End If
                Return bAllowPairingTieBreak

        End Select

    End Function

    ''' <summary>
    ''' Compares a flag in two rows. Two nulls are equal; otherwise a null counts as False, so null
    ''' against False also returns 0.
    ''' </summary>
    Private Function CompareBooleans(ByVal drv As DataRowView, ByVal drvLast As DataRowView, ByVal szField As String) As Integer
        Dim bVal, bValLast As Boolean

        If (drv(szField) Is DBNull.Value) AndAlso (drvLast(szField) Is DBNull.Value) Then
            Return 0
        End If
        If drv(szField) Is DBNull.Value Then
            bVal = False
        Else
            bVal = CBool(drv(szField))

        End If
        If drvLast(szField) Is DBNull.Value Then
            bValLast = False
        Else
            bValLast = CBool(drvLast(szField))
        End If
        Return bVal.CompareTo(bValLast)
    End Function

    ''' <summary>
    ''' Compares an integer column in two rows. Two nulls are equal, and a null counts as greater
    ''' than any value, so it returns 1 when only the current row is null.
    ''' </summary>
    Private Function CompareIntegers(ByVal drv As DataRowView, ByVal drvLast As DataRowView, ByVal szField As String) As Integer
        If (drv(szField) Is DBNull.Value) AndAlso (drvLast(szField) Is DBNull.Value) Then
            Return 0
        End If
        If (drv(szField) Is DBNull.Value) Then
            Return 1
        End If
        If drvLast(szField) Is DBNull.Value Then
            Return -1
        End If
        Return CInt(drv(szField)).CompareTo(CInt(drvLast(szField)))
    End Function

    '*-----------------------------------------------------------------------------
    '* method: RemoveCardMatchColumns
    '*
    '* Description: Remove the card match and playoff fields.
    '*
    '* Parameters:
    '*   ds - The dataset.
    '*
    '* Notes:
    '*-----------------------------------------------------------------------------
    Private Sub RemoveCardMatchColumns(ByRef ds As DataSet)
        Dim dt As DataTable
        Dim i As Integer
        Dim j As Integer
        Dim dcc As DataColumnCollection
        For i = 0 To ds.Tables.Count - 1
            dt = ds.Tables(i)
            dcc = dt.Columns
            ' DataColumnCollection.Remove throws if a column is missing, so every table must
            ' contain all of these columns and one allocation column per hole.
            dcc.Remove("CardMatch9")
            dcc.Remove("CardMatch6")
            dcc.Remove("CardMatch3")
            dcc.Remove("CardMatch1")
            dcc.Remove("PlayOff")
            For j = 1 To m_nHoles
                dcc.Remove(String.Format("CardMatchAlloc{0}", j))
            Next
        Next
    End Sub


    ''' <summary>
    ''' Builds the DataView sort order. It goes round, then flight when flights are ranked
    ''' separately, then status, then score, then the tie-break columns, then the player or team ID.
    ''' Rows that tie on every key stay in ID order. Stableford tables sort score and tie-break
    ''' columns descending, because higher is better there.
    ''' </summary>
    Private Function CreateSortString(ByVal szTableName As String, _
        ByVal szTotalField As String, ByVal bRankFlightsIndividually As Boolean, _
        ByVal nTieBreakMethod As TPPTieBreakMethod, ByVal nCardMatchMethod As TPPCardMatchMethod) As String
        Dim szIDField As String
        Dim szSortString As String
        If bRankFlightsIndividually Then
            szSortString = "Round ASC, FlightID ASC, StatusID ASC, "
        Else
            szSortString = "Round ASC, StatusID ASC, "

        End If
        ' Tables whose name starts with "Team" end on TeamID. All other tables end on PlayerID.
        If szTableName.StartsWith("Team") Then
            szIDField = "TeamID ASC "
        Else
            szIDField = "PlayerID ASC "
        End If
        If szTableName.EndsWith("Stableford") Then
            szTotalField &= " DESC, "
        Else
            szTotalField &= " ASC, "
        End If
        szSortString &= szTotalField
        Select Case nTieBreakMethod
            Case TPPTieBreakMethod.None
                szSortString &= szIDField
            Case TPPTieBreakMethod.Ranges
                szSortString &= szIDField
            Case TPPTieBreakMethod.ReturnSequence
                szSortString &= " ReturnSequence ASC, " & szIDField
            Case TPPTieBreakMethod.CardMatch
                Dim bStableford As Boolean = szTableName.EndsWith("Stableford")
                Select Case nCardMatchMethod
                    Case TPPCardMatchMethod.USGA, TPPCardMatchMethod.HandicapAllocation
                        If bStableford Then
                            szSortString &= "CardMatch9 DESC, CardMatch6 DESC, CardMatch3 DESC, CardMatch1 DESC, " & szIDField
                        Else
                            szSortString &= "CardMatch9 ASC, CardMatch6 ASC, CardMatch3 ASC, CardMatch1 ASC, " & szIDField
                        End If
                    Case TPPCardMatchMethod.USGAHandicapAllocation
                        Dim sb As StringBuilder
                        Dim szSortArrangement As String
                        Dim nHole As Integer

                        'determine sort arrangment
                        szSortArrangement = "ASC"
                        If bStableford Then szSortArrangement = "DESC"
                        sb = New StringBuilder
                        For nHole = 1 To m_nHoles
                            With sb
                                If .Length > 0 Then .Append(",")
                                .Append("CardMatchAlloc")
                                .Append(nHole)
                                .Append(" ")
                                .Append(szSortArrangement)
                            End With
                        Next
                        sb.Append(",")
                        sb.Append(szIDField)
                        szSortString &= sb.ToString
                End Select

            Case TPPTieBreakMethod.Playoff
                If szTableName.EndsWith("Stableford") Then
                    szSortString &= " PlayOff DESC, " & szIDField
                Else
                    szSortString &= " PlayOff ASC, " & szIDField
                End If
            ' The pairing order adds no ID column. PrimaryCourse DESC puts the primary course
            ' before the others at the same time and tee.
            Case TPPTieBreakMethod.Pairing
                szSortString &= "PairingTie_Hour, PairingTie_Minute, PairingTie_Tee, PairingTie_SubTee, " & _
                    "PairingTie_Position, PairingTie_PrimaryCourse DESC, PairingTie_CourseID"

        End Select
        Return szSortString
    End Function


    ''' <summary>
    ''' Adds the temporary rank column only where it is missing, so repeated calls are harmless. It
    ''' must exist before the range overload of SetRanksByRound runs.
    ''' </summary>
    Private Sub AddTempRankColumns(ByVal ds As DataSet)
        Dim dt As DataTable
        For Each dt In ds.Tables
            If Not dt.Columns.Contains(mc_szFieldTempRankNumeric) Then
                dt.Columns.Add(mc_szFieldTempRankNumeric, GetType(Integer))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Drops the temporary rank column from every table that has it, and does nothing to tables
    ''' that do not.
    ''' </summary>
    Private Sub DeleteTempRankColumns(ByVal ds As DataSet)
        Dim dt As DataTable
        For Each dt In ds.Tables
            If dt.Columns.Contains(mc_szFieldTempRankNumeric) Then
                dt.Columns.Remove(mc_szFieldTempRankNumeric)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Copies a column row by row for every row in the table, whatever its round or flight.
    ''' </summary>
    Private Sub CopyTempRanks(ByVal dt As DataTable, ByVal szSource As String, ByVal szDestination As String)
        Dim dr As DataRow
        For Each dr In dt.Rows
            dr(szDestination) = dr(szSource)
        Next
    End Sub

End Class
