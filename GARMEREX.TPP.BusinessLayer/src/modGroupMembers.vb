' Builds groupings of tournament players or teams and turns them into tee-time pairings, teams or
' flights. The public entry points start the module's shared progress object, read candidate rows
' from database table functions, and mostly call CreateGroups. CreateGroups groups each side and
' flight slice through the gender, ABCD or plain grouping routine, then merges the slices so group
' numbers keep counting upward. Those routines emit one row per member carrying GroupNumber and
' Position. TransposeGroupingDataview then makes one row per group with Position1 to PositionN
' member IDs, which the entry points convert into objects before closing the progress object in a
' Finally block.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring

Friend Module modGroupMembers

    ''' <summary>
    ''' Every routine that reports progress in this module shares this object. The public builders
    ''' create or restart it through ProgressObjectStart before any grouping work and release it in
    ''' their Finally blocks. Private helpers call Changed on it directly, so they depend on being
    ''' reached from one of those entry points. Because it is a single module-level field,
    ''' overlapping builds would report through the same object.
    ''' </summary>
    Private m_objProgress As CProgress

    ''' <summary>
    ''' These are the column aliases shared by the generated SQL and the in-memory tables. Queries
    ''' alias their columns to these names, and GroupItemDataView adds GroupNumber and Position.
    ''' TransposeGroupingDataview builds Position1, Position2 and so on by appending a number to the
    ''' Position name, and later loops find those columns with StartsWith.
    ''' </summary>
    Public Const gc_szGroupingStat As String = "GroupStat"
    Public Const gc_szGroupingSubStat As String = "GroupSubStat"
    Public Const gc_szGroupingTieBreak As String = "TieBreakField"
    Public Const gc_szGroupingGroupNumber As String = "GroupNumber"
    Public Const gc_szGroupingWaveNumber As String = "WaveNumber"
    Public Const gc_szGroupingSide As String = "Side"
    Public Const gc_szGroupingPosition As String = "Position"
    Public Const gc_szGroupingMemberID As String = "MemberID"
    Public Const gc_szGroupingFlightID As String = "FlightID"
    Public Const gc_szGroupingExempt As String = "Exempt"
    Public Const gc_szGroupingFlightNumber As String = "FlightNumber"
    Public Const gc_szGroupingEntryNumber As String = "EntryNumber"

    ''' <summary>
    ''' Reuses the progress object when one is still held, pointing it at the new engine and
    ''' restarting it with the caption; otherwise it creates one. Callers pair this with
    ''' ProgressObjectClose in a Finally block.
    ''' </summary>
    Private Sub ProgressObjectStart(ByVal objTPP As CTPPEngine, ByVal szText As String)
        If Not (m_objProgress Is Nothing) Then
            m_objProgress.TPPEngine = objTPP
            m_objProgress.Start(szText)
        Else
            m_objProgress = New CProgress(objTPP, szText, True)
        End If
    End Sub
    ''' <summary>
    ''' Marks the progress object closed and drops the reference, so the next ProgressObjectStart
    ''' creates a fresh one. When nothing is held, it only clears the already empty field.
    ''' </summary>
    Private Sub ProgressObjectClose()
        If Not (m_objProgress Is Nothing) Then
            m_objProgress.Closed()
        End If
        m_objProgress = Nothing
    End Sub

    ''' <summary>
    ''' Maps a grouping type to the source-column expression the SQL selects as GroupStat;
    ''' GetFieldTiebreaker also uses it for tie-breaks. ABCD, Wheel, Gross, Net and Random return
    ''' the literal SQL Null, so the query still yields a GroupStat column that is filled or ignored
    ''' in memory. Types with no team column, and types not listed, fall through to the unassigned
    ''' szResult and return Nothing, which IsGroupingOK reports as not usable.
    ''' </summary>
    Private Function GetFieldName(ByVal nType As TPPGroupingTypes, ByVal bTeam As Boolean) As String
        Dim szResult As String

        Try
            Select Case nType
                Case TPPGroupingTypes.ABCD : Return "Null"
                Case TPPGroupingTypes.Wheel : Return "Null"
                Case TPPGroupingTypes.Gross, TPPGroupingTypes.Net : Return "Null"
                Case TPPGroupingTypes.Random : Return "Null"
                Case TPPGroupingTypes.HighIndex : Return "HandicapIndexHigh"
                Case TPPGroupingTypes.LowIndex : Return "HandicapIndexLow"
                ' Manual, rapid-entry and entry-number grouping all order by entry sequence, which
                ' for teams is held in TeamNumber rather than the entry-number column.
                Case TPPGroupingTypes.Manual, TPPGroupingTypes.RapidEntry, TPPGroupingTypes.EntryNumber      'Same as Entry Order
                    If bTeam Then Return "TeamNumber" Else Return gc_szGroupingEntryNumber
                Case TPPGroupingTypes.FlightSeed : Return gc_szGroupingPosition
                ' For teams, Exit Select leaves szResult unset, so the function returns Nothing.
                ' Club, School, SortSequence2 to 4, SortSequenceAlpha2 and State behave the same
                ' way.
                Case TPPGroupingTypes.Age : If bTeam Then Exit Select Else Return "Age"
                Case TPPGroupingTypes.CourseHandicap : Return "CourseHandicap"
                Case TPPGroupingTypes.Club : If bTeam Then Exit Select Else Return "ClubName"
                Case TPPGroupingTypes.School : If bTeam Then Exit Select Else Return "School"
                Case TPPGroupingTypes.HandicapIndex : Return "HandicapIndex"
                Case TPPGroupingTypes.SortSequence1
                    If bTeam Then Return "SortSequence" Else Return "SortSequence1"
                Case TPPGroupingTypes.SortSequence2 : If bTeam Then Exit Select Else Return "SortSequence2"
                Case TPPGroupingTypes.SortSequence3 : If bTeam Then Exit Select Else Return "SortSequence3"
                Case TPPGroupingTypes.SortSequence4 : If bTeam Then Exit Select Else Return "SortSequence4"
                Case TPPGroupingTypes.SortSequenceAlpha1
                    If bTeam Then Return "SortSequenceAlpha" Else Return "SortSequenceAlpha1"
                Case TPPGroupingTypes.SortSequenceAlpha2 : If bTeam Then Exit Select Else Return "SortSequenceAlpha2"
                Case TPPGroupingTypes.State : If bTeam Then Exit Select Else Return "State"
            End Select
        Catch ex As Exception
            ' Any failure is rethrown as TPPBusinessLayerException. The routines below that use
            ' the same Try block wrap again, so an error deep in the call chain can arrive nested
            ' several times.
            Throw New TPPBusinessLayerException(ex)
        End Try

        ' Reached only when no Case returned, so the result is the declared but unassigned string,
        ' Nothing.
        Return szResult
    End Function
    ''' <summary>
    ''' Len of Nothing is 0 in Visual Basic. A type that GetFieldName does not map, or that has no
    ''' team column when bTeam is set, therefore gives False, while the "Null" placeholder types
    ''' give True.
    ''' </summary>
    Private Function IsGroupingOK(ByVal nGroupMethod As TPPGroupingTypes, ByVal bTeam As Boolean) As Boolean
        Dim szField As String

        szField = GetFieldName(nGroupMethod, bTeam)
        Return (Len(szField) > 0)
    End Function
    ''' <summary>
    ''' Chooses the column that orders members with equal GroupStat values. Most categorical and
    ''' entry-based types fall back to the entry-number field, and CourseHandicap falls back to the
    ''' handicap index. ABCD, Wheel, Gross and Net hit an empty Case and return Nothing, so no
    ''' tie-break column is selected for them.
    ''' </summary>
    Private Function GetFieldTiebreaker(ByVal nMethod As TPPGroupingMethods, ByVal nType As TPPGroupingTypes, ByVal bTeam As Boolean) As String
        Dim szResult As String

        Try
            Select Case nType
                Case TPPGroupingTypes.ABCD, TPPGroupingTypes.Wheel, TPPGroupingTypes.Gross, TPPGroupingTypes.Net
                Case TPPGroupingTypes.HighIndex : Return "TotalDifferentialHigh"
                Case TPPGroupingTypes.LowIndex : Return "TotalDifferentialLow"
                Case TPPGroupingTypes.FlightSeed : Return gc_szGroupingFlightNumber
                Case TPPGroupingTypes.Age, TPPGroupingTypes.Club, TPPGroupingTypes.School, TPPGroupingTypes.EntryNumber, _
                    TPPGroupingTypes.State, TPPGroupingTypes.SortSequence1, TPPGroupingTypes.SortSequence2, _
                    TPPGroupingTypes.SortSequence3, TPPGroupingTypes.SortSequence4, _
                    TPPGroupingTypes.SortSequenceAlpha1, TPPGroupingTypes.SortSequenceAlpha2, _
                    TPPGroupingTypes.Random, TPPGroupingTypes.Manual, TPPGroupingTypes.RapidEntry
                    ' Passing bTeam through means teams tie-break on TeamNumber and players on
                    ' EntryNumber. For EntryNumber, Manual and RapidEntry this equals the primary
                    ' field, and GetGroupingSQL then drops the duplicate tie-break.
                    Return GetFieldName(TPPGroupingTypes.EntryNumber, bTeam)
                Case TPPGroupingTypes.CourseHandicap
                    ' Ties on course handicap are ordered by the underlying handicap index column.
                    Return GetFieldName(TPPGroupingTypes.HandicapIndex, bTeam)
                Case TPPGroupingTypes.HandicapIndex
                    Return "TotalDifferential"
            End Select
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

        Return szResult
    End Function

    ''' <summary>
    ''' Counts the candidates a grouping would draw from by building the COUNT form of the main
    ''' grouping query. It applies the same tournament, round, course, team-group, flight, gender
    ''' and side filters. The sub-method is fixed to EntryNumber because ordering does not change a
    ''' count, and no exclusion list is passed.
    ''' </summary>
    Private Function GetMemberCount(ByVal bTeams As Boolean, ByVal nGroupingMethod As TPPGroupingMethods, ByVal nGroupMethod As TPPGroupingTypes, _
                                    ByVal nTournamentID As Integer, ByVal bOnlyPopulated As Boolean, _
                                    ByVal objTournamentRound As CTournamentRound, ByVal objTournamentCourse As CTournamentCourse, _
                                    ByVal objTeamGroup As CTeamGroup, ByVal nFlightGroupID As Integer, ByVal nFlightID As Integer, ByVal nFlightGroupMethod As TPPPairingFlight, _
                                    ByVal nGender As TPPGender, ByVal nSide As TPPSide) As Integer
        Dim nMembers As Integer, szSQL As String

        Try
            szSQL = GetGroupingSQL(False, bTeams, nGroupingMethod, nTournamentID, nGroupMethod, TPPGroupingTypes.EntryNumber, nGender, bOnlyPopulated, False, objTournamentRound, objTournamentCourse, objTeamGroup, _
                                   nFlightGroupID, nFlightID, nFlightGroupMethod, nSide)
            nMembers = CInt(TPPDatabase.ExecuteScalar(szSQL, CStr(0)))
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

        Return nMembers
    End Function
    ''' <summary>
    ''' Returns the size of one group from the values GetGroupSizes produced. With even groups,
    ''' nShortGroups groups are one smaller: the first ones when bSmallOnTop is set, otherwise the
    ''' last ones. Example: 10 members in 4s gives 3 groups with 2 short, so the sizes are 3,3,4
    ''' with small on top and 4,3,3 without.
    ''' </summary>
    Private Function GetCurrentGroupSize(ByVal nSize As Integer, ByVal bEvenGroups As Boolean, _
                                         ByVal bSmallOnTop As Boolean, ByVal nGroupNumber As Integer, ByVal nShortGroups As Integer, _
                                         ByVal nGroupCount As Integer, ByVal nMembers As Integer) As Integer
        Dim nResult As Integer

        Try
            nResult = nSize
            If bEvenGroups Then
                If bSmallOnTop Then
                    If nGroupNumber <= nShortGroups Then
                        nResult -= 1
                    End If
                Else
                    If nGroupNumber > nGroupCount - nShortGroups Then
                        nResult -= 1
                    End If
                End If
            Else
                ' Without even groups only the last group can differ; it takes whatever the full
                ' groups before it left. Example: 10 members in 4s gives 4,4,2, while 8 in 4s
                ' gives 4,4.
                If nGroupCount = nGroupNumber Then
                    nResult = nMembers - ((nGroupNumber - 1) * nSize)
                End If
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

        Return nResult
    End Function
    ''' <summary>
    ''' Works out how many groups to make and how many of them are one short. nSize is ByRef and may
    ''' be lowered, so callers that must keep the requested size pass a copy. It starts with ceiling
    ''' division: 10 members in 4s gives 3 groups. An nSize of 0 raises a divide-by-zero error,
    ''' which is rethrown wrapped.
    ''' </summary>
    Private Sub GetGroupSizes(ByVal bEvenGroups As Boolean, ByVal nMembers As Integer, ByRef nSize As Integer, ByRef nShortGroups As Integer, ByRef nGroupCount As Integer)
        Try
            nGroupCount = nMembers \ nSize
            If nMembers Mod nSize > 0 Then
                nGroupCount += 1
            End If
            If bEvenGroups Then
                ' With even groups the size keeps shrinking while the same number of groups, each
                ' one smaller, would still hold everyone. This keeps every group within one of the
                ' others. Example: 8 members in 5s gives 2 groups; 2 × 4 ≥ 8, so the size drops to
                ' 4, and 2 × 3 < 8 stops the loop. The result is two groups of 4 instead of 5 and
                ' 3.
                While nGroupCount * (nSize - 1) >= nMembers
                    nSize -= 1
                    nGroupCount = nMembers \ nSize
                    If nMembers Mod nSize > 0 Then
                        nGroupCount += 1
                    End If
                End While
                ' Counts the groups that lose one seat so the total comes out exactly. For 10
                ' members in 4s the remainder is 2, so 4 − 2 = 2 groups have 3 members and one has
                ' 4. A zero remainder means every group is full.
                nShortGroups = nMembers Mod nSize
                If nShortGroups > 0 Then
                    nShortGroups = nSize - nShortGroups
                End If
            Else
                ' Uneven grouping leaves the shortfall to the last group alone, which
                ' GetCurrentGroupSize computes from the member count.
                nShortGroups = 0
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Pivots the member-per-row grouping view into one row per group. Each output row holds
    ''' GroupNumber, the first member's stat, flight ID, flight number, side and entry number, plus
    ''' Position1 to PositionN holding member IDs. A new output row starts whenever GroupNumber
    ''' changes, so the view must already be ordered by group, as the views built in this module
    ''' are. A Nothing view yields an empty table with no columns.
    ''' </summary>
    Private Function TransposeGroupingDataview(ByVal nSize As Integer, ByVal dv As DataView) As DataTable
        Dim dtResult As DataTable, drGroup As DataRow = Nothing, dtGroup As DataTable
        Dim drView As DataRowView, nCurrent As Integer, nGroup As Integer
        Dim nPosition As Integer, szGroup As String, dc As DataColumnCollection

        Try
            dtGroup = New DataTable

            If Not (dv Is Nothing) Then
                dc = dtGroup.Columns
                dc.Add(gc_szGroupingGroupNumber, Type.GetType("System.Int32"))
                ' A source without a GroupStat column gets an Int32 stat column here, and the
                ' row-level Try below stores DBNull in it.
                Try
                    dc.Add(gc_szGroupingStat, dv.Table.Columns(gc_szGroupingStat).DataType)
                Catch ex As Exception
                    dc.Add(gc_szGroupingStat, Type.GetType("System.Int32"))
                End Try
                dc.Add(gc_szGroupingFlightID, dv.Table.Columns(gc_szGroupingFlightID).DataType)
                dc.Add(gc_szGroupingFlightNumber, dv.Table.Columns(gc_szGroupingFlightNumber).DataType)
                dc.Add(gc_szGroupingSide, dv.Table.Columns(gc_szGroupingSide).DataType)
                dc.Add(gc_szGroupingEntryNumber, dv.Table.Columns(gc_szGroupingEntryNumber).DataType)

                ' One seat column is added per place up to nSize. A member whose Position is
                ' larger has no column and is dropped by the Contains check below.
                For nCurrent = 1 To nSize
                    dc.Add(gc_szGroupingPosition & nCurrent.ToString, Type.GetType("System.Int32"))
                Next
                dc = Nothing

                For Each drView In dv
                    nPosition = CInt(drView(gc_szGroupingGroupNumber))
                    ' A group's row is added to the table only when the next group begins; the
                    ' last one is added after the loop.
                    If nPosition <> nGroup Then
                        If Not (drGroup Is Nothing) Then
                            dtGroup.Rows.Add(drGroup)
                        End If
                        drGroup = dtGroup.NewRow
                        nGroup = nPosition
                        drGroup(gc_szGroupingGroupNumber) = nPosition
                        Try
                            drGroup(gc_szGroupingStat) = drView(gc_szGroupingStat)
                        Catch ex As Exception
                            drGroup(gc_szGroupingStat) = DBNull.Value
                        End Try
                        drGroup(gc_szGroupingFlightID) = drView(gc_szGroupingFlightID)
                        drGroup(gc_szGroupingFlightNumber) = drView(gc_szGroupingFlightNumber)
                        ' Side and entry number are copied together. If either copy fails, both
                        ' are left DBNull.
                        Try
                            drGroup(gc_szGroupingSide) = drView(gc_szGroupingSide)
                            drGroup(gc_szGroupingEntryNumber) = drView(gc_szGroupingEntryNumber)
                        Catch ex As Exception
                            drGroup(gc_szGroupingSide) = DBNull.Value
                            drGroup(gc_szGroupingEntryNumber) = DBNull.Value
                        End Try
                    End If
                    ' The seat column is chosen from the member's own Position, so a member at
                    ' Position 3 fills Position3 with its member ID.
                    szGroup = gc_szGroupingPosition & CStr(drView(gc_szGroupingPosition))
                    If drGroup.Table.Columns.Contains(szGroup) Then
                        drGroup(szGroup) = drView(gc_szGroupingMemberID)
                    End If
                    ' The group row keeps the smallest non-null entry number among its members.
                    ' Example: entry numbers 12, 7 and 9 leave 7, which CreateTeams can sort by.
                    If Not IsDBNull(drView(gc_szGroupingEntryNumber)) Then
                        If IsDBNull(drGroup(gc_szGroupingEntryNumber)) Then
                            drGroup(gc_szGroupingEntryNumber) = drView(gc_szGroupingEntryNumber)
                        ElseIf CInt(drGroup(gc_szGroupingEntryNumber)) > CInt(drView(gc_szGroupingEntryNumber)) Then
                            drGroup(gc_szGroupingEntryNumber) = drView(gc_szGroupingEntryNumber)
                        End If
                    End If
                Next
                If Not (drGroup Is Nothing) Then
                    dtGroup.Rows.Add(drGroup)
                End If
            End If

            dtResult = dtGroup
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

        Return dtResult
    End Function

    ''' <summary>
    ''' Builds one slice of groups by picking the routine. Individual players grouped by gender or
    ''' mixed go through GroupItemsGender; teams never take that route, even with the flags set.
    ''' Otherwise ABCD goes to GroupItemsABCD, which receives the sub-method as the ranking it
    ''' splits into bands, and every other type goes to GroupItems. Zero is passed as the gender in
    ''' both of the last two calls.
    ''' </summary>
    Private Function CreateGroupBuild(ByVal bTeams As Boolean, ByVal nGroupingMethod As TPPGroupingMethods, ByVal nTournamentID As Integer, _
                                      ByVal nSize As Integer, ByVal nGroupMethod As TPPGroupingTypes, ByVal nGroupSubMethod As TPPGroupingTypes, _
                                      ByVal bSmallOnTop As Boolean, ByVal bEvenGroups As Boolean, ByVal bGroupByGender As Boolean, _
                                      ByVal bExempt As Boolean, ByVal bMixedGroups As Boolean, ByVal bOnlyPopulated As Boolean, _
                                      ByVal nABCDRandomization As Integer, ByVal nFlightGroupMethod As TPPPairingFlight, ByVal objTieBreakRanges As CTieBreakRanges, _
                                      Optional ByVal nSort As TPPPairingSort = TPPPairingSort.Ascending, _
                                      Optional ByVal objTeamGroup As CTeamGroup = Nothing, Optional ByVal objTournamentRound As CTournamentRound = Nothing, _
                                      Optional ByVal objTournamentCourse As CTournamentCourse = Nothing, _
                                      Optional ByVal objRoundList As CRoundList = Nothing, _
                                      Optional ByVal nFlightGroupID As Integer = 0, Optional ByVal nFlightID As Integer = 0, _
                                      Optional ByVal nScoreType As TPPScoreType = Nothing, _
                                      Optional ByVal nTieBreak As TPPTieBreakMethod = Nothing, _
                                      Optional ByVal nSide As TPPSide = Nothing, Optional ByVal szIDExclude As String = Nothing, _
                                      Optional ByVal nProgressPctStart As Integer = 0, Optional ByVal nProgressPctRange As Integer = 10) As DataView

        Try
            If bMixedGroups Or bGroupByGender Then
                If Not bTeams Then
                    Return GroupItemsGender(nGroupingMethod, nTournamentID, nSize, _
                                            nGroupMethod, nGroupSubMethod, bSmallOnTop, _
                                            bEvenGroups, bGroupByGender, bExempt, bMixedGroups, _
                                            nFlightGroupMethod, objTieBreakRanges, nSort, nABCDRandomization, _
                                            bOnlyPopulated, objTournamentRound, objTournamentCourse, objRoundList, _
                                            nFlightGroupID, nFlightID, nScoreType, nTieBreak, nSide, szIDExclude, _
                                            nProgressPctStart, nProgressPctRange)
                End If
            End If

            Select Case nGroupMethod
                Case TPPGroupingTypes.ABCD
                    Return GroupItemsABCD(bTeams, nGroupingMethod, nTournamentID, nSize, nGroupSubMethod, bSmallOnTop, _
                                          bEvenGroups, bExempt, nABCDRandomization, nFlightGroupMethod, _
                                          objTieBreakRanges, nSort, bOnlyPopulated, objTournamentRound, _
                                          objTournamentCourse, objTeamGroup, objRoundList, nFlightGroupID, _
                                          nFlightID, nScoreType, nTieBreak, 0, nSide, szIDExclude, _
                                          nProgressPctStart, nProgressPctRange)
                Case Else
                    Return GroupItems(bTeams, nGroupingMethod, nTournamentID, nSize, nGroupMethod, nGroupSubMethod, _
                                      bSmallOnTop, bEvenGroups, bExempt, nFlightGroupMethod, _
                                      objTieBreakRanges, nSort, bOnlyPopulated, objTournamentRound, _
                                      objTournamentCourse, objTeamGroup, objRoundList, nFlightGroupID, _
                                      nFlightID, nScoreType, nTieBreak, 0, nSide, szIDExclude, _
                                      nProgressPctStart, nProgressPctRange)
            End Select
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
    ''' <summary>
    ''' Appends every row of dvExtra to dvMaster's table and shifts its group numbers past the
    ''' master's highest, so slices stay distinct. The highest is read from the master's last row,
    ''' which relies on the view being sorted by GroupNumber. Example: a master ending at group 5
    ''' plus a slice with groups 1 to 3 yields 6 to 8. Rows are copied by ItemArray, so both tables
    ''' need the same column order.
    ''' </summary>
    Private Sub MergeGroupingDataViews(ByRef dvMaster As DataView, ByRef dvExtra As DataView)
        Dim nGroup As Integer, nMaxValue As Integer
        Dim drView As DataRowView, drGroup As DataRow

        If dvMaster Is Nothing Then
            dvMaster = dvExtra
        Else
            If dvMaster.Count = 0 Then
                nMaxValue = 0
            Else
                nMaxValue = CInt(dvMaster(dvMaster.Count - 1)(gc_szGroupingGroupNumber))
            End If

            For Each drView In dvExtra
                ' Adding to the underlying table also makes the row appear in dvMaster, because a
                ' DataView reflects its table. The new row is the table's last, which is why it is
                ' fetched at Count − 1.
                dvMaster.Table.Rows.Add(drView.Row.ItemArray)
                drGroup = dvMaster.Table.Rows(dvMaster.Table.Rows.Count - 1)
                nGroup = CInt(drGroup(gc_szGroupingGroupNumber))
                nGroup = nGroup + nMaxValue
                drGroup(gc_szGroupingGroupNumber) = nGroup
            Next
        End If
    End Sub
    ''' <summary>
    ''' The central grouping builder, used by pairings, teams, flights and the group count.
    ''' Existing-pairing types reread the groups of the current or previous round. Every other type
    ''' is built slice by slice: one side or both nine-hole sides, times one flight or each flight
    ''' in turn. Each slice is grouped by CreateGroupBuild and merged so group numbers keep counting
    ''' upward. TransposeGroupingDataview then returns one row per group with Position columns.
    ''' Progress moves from nProgressPctStart up to 90 percent of the range before the transpose.
    ''' </summary>
    Private Function CreateGroups(ByVal bTeams As Boolean, ByVal nGroupingMethod As TPPGroupingMethods, ByVal nTournamentID As Integer, _
                                  ByVal nSize As Integer, ByVal nGroupMethod As TPPGroupingTypes, ByVal nGroupSubMethod As TPPGroupingTypes, _
                                  ByVal bSmallOnTop As Boolean, ByVal bEvenGroups As Boolean, ByVal bGroupByGender As Boolean, _
                                  ByVal bMixedGroups As Boolean, ByVal bOnlyPopulated As Boolean, ByVal nABCDRandomization As Integer, _
                                  ByVal objTieBreakRanges As CTieBreakRanges, _
                                  Optional ByVal nSort As TPPPairingSort = TPPPairingSort.Ascending, _
                                  Optional ByVal objTeamGroup As CTeamGroup = Nothing, Optional ByVal objTournamentRound As CTournamentRound = Nothing, _
                                  Optional ByVal objTournamentCourse As CTournamentCourse = Nothing, _
                                  Optional ByVal objRoundList As CRoundList = Nothing, _
                                  Optional ByVal nFlightGroupMethod As TPPPairingFlight = TPPPairingFlight.Ignore, _
                                  Optional ByVal objFlightGroup As CFlightGroup = Nothing, _
                                  Optional ByVal objFlightList As CGHINIDArrayList = Nothing, _
                                  Optional ByVal nScoreType As TPPScoreType = Nothing, _
                                  Optional ByVal nTieBreak As TPPTieBreakMethod = Nothing, _
                                  Optional ByVal b9Holes As Boolean = False, _
                                  Optional ByVal nSide As TPPSide = Nothing, Optional ByVal szIDExclude As String = Nothing, _
                                  Optional ByVal bExempt As Boolean = False, _
                                  Optional ByVal nProgressPctStart As Integer = 0, Optional ByVal nProgressPctRange As Integer = 50) As DataTable
        Dim dvResult As DataView, dvExtra As DataView, nSides As ArrayList
        Dim nFlightGroupID As Integer, nFlightID As Integer
        Dim objFlight As CFlight, nFlightIDs As ArrayList
        Dim nCount As Integer, nCurrent As Integer, nPercent As Double, nLast As Integer, nPCTValue As Integer

        Try
            nSides = New ArrayList
            nFlightIDs = New ArrayList

            ' Calls the progress object directly, so a public entry point must have run
            ' ProgressObjectStart first.
            m_objProgress.Changed(Nothing, nProgressPctStart)

            Select Case nGroupMethod
                Case TPPGroupingTypes.ReassignTimes, TPPGroupingTypes.PreviousRound
                    ' PreviousRound reads the pairing of the round before objTournamentRound, and
                    ' ReassignTimes reads the pairing of objTournamentRound itself. The side and
                    ' flight slicing below is skipped for both.
                    dvResult = CreateDataViewExistingPairings(objTournamentCourse, objTournamentRound, (nGroupMethod = TPPGroupingTypes.PreviousRound), objFlightList)
                Case Else
                    ' Nine-hole splitting applies only when both round and course are given. A
                    ' nine-hole Side18 request builds front and back slices separately; otherwise
                    ' a single Side18 slice is built. If b9Holes is set but nSide matches none of
                    ' the three cases, no slice is built and the result is an empty table with no
                    ' columns.
                    If b9Holes And Not (objTournamentRound Is Nothing) And Not (objTournamentCourse Is Nothing) Then
                        Select Case nSide
                            Case TPPSide.Back : nSides.Add(TPPSide.Back)
                            Case TPPSide.Front : nSides.Add(TPPSide.Front)
                            Case TPPSide.Side18
                                nSides.Add(TPPSide.Front)
                                nSides.Add(TPPSide.Back)
                        End Select
                    Else
                        nSides.Add(TPPSide.Side18)
                    End If

                    ' Individually runs one slice per flight ID in objFlightList, and NoOverlap
                    ' runs one per flight of objFlightGroup. Any other method runs a single slice
                    ' with flight ID 0. In that case the flight group ID is passed only when
                    ' flight seeding is the method or the sub-method.
                    Select Case nFlightGroupMethod
                        Case TPPPairingFlight.Individually
                            For Each nFlightID In objFlightList
                                nFlightIDs.Add(nFlightID)
                            Next

                            ' With no flight group the ID stays 0, and GetScoringResultsDataTable
                            ' then applies no flight filter, because it needs both IDs to be
                            ' positive.
                            If Not (objFlightGroup Is Nothing) Then
                                nFlightGroupID = objFlightGroup.ID
                            End If
                        Case TPPPairingFlight.NoOverlap
                            If Not (objFlightGroup Is Nothing) Then
                                For Each objFlight In objFlightGroup.Flights()
                                    nFlightIDs.Add(objFlight.ID)
                                Next
                                nFlightGroupID = objFlightGroup.ID
                            End If
                        Case Else
                            If nGroupMethod = TPPGroupingTypes.FlightSeed Or nGroupSubMethod = TPPGroupingTypes.FlightSeed Then
                                If Not (objFlightGroup Is Nothing) Then
                                    nFlightGroupID = objFlightGroup.ID
                                Else
                                    nFlightGroupID = 0
                                End If
                            Else
                                nFlightGroupID = 0
                            End If
                            nFlightIDs.Add(0)
                    End Select

                    ' Each slice gets an equal share of 90 percent of the range, and the last 10
                    ' percent covers the transpose. Example: range 50 with front and back slices
                    ' gives nPercent 25. The first slice reports up to 22 (22.5 rounds to even on
                    ' the Integer assignment) and the second up to 45, after which the final
                    ' update reports start + 45.
                    nCount = (nSides.Count * nFlightIDs.Count)
                    nPercent = nProgressPctRange / nCount
                    nLast = nProgressPctStart

                    ' nSide and nFlightID are reused as loop variables, so after the loops they
                    ' hold the last slice's values rather than the arguments.
                    For Each nSide In nSides
                        For Each nFlightID In nFlightIDs
                            nCurrent += 1
                            nPCTValue = (0.9 * nPercent) * nCurrent
                            dvExtra = CreateGroupBuild(bTeams, nGroupingMethod, nTournamentID, _
                                                       nSize, nGroupMethod, nGroupSubMethod, bSmallOnTop, _
                                                       bEvenGroups, bGroupByGender, bExempt, bMixedGroups, _
                                                       bOnlyPopulated, nABCDRandomization, _
                                                       nFlightGroupMethod, _
                                                       objTieBreakRanges, nSort, _
                                                       objTeamGroup, objTournamentRound, _
                                                       objTournamentCourse, objRoundList, nFlightGroupID, _
                                                       nFlightID, nScoreType, nTieBreak, _
                                                      nSide, szIDExclude, nLast, nPCTValue)
                            ' The first slice becomes the master view. Later slices are merged
                            ' into its table with shifted group numbers, and their own views are
                            ' disposed.
                            If dvResult Is Nothing Then
                                dvResult = dvExtra
                            Else
                                MergeGroupingDataViews(dvResult, dvExtra)
                                dvExtra.Dispose()
                            End If
                            nLast = nProgressPctStart + nPCTValue
                            m_objProgress.Changed(Nothing, nLast)
                        Next
                    Next
            End Select

            m_objProgress.Changed(Nothing, (nProgressPctStart + (0.9 * nProgressPctRange)))

            ' The transpose uses the size passed in, not any smaller size chosen for even groups,
            ' so short groups leave their trailing Position cells DBNull.
            CreateGroups = TransposeGroupingDataview(nSize, dvResult)
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Loads score standings for the rounds in objRoundList and keys them by member and round, so a
    ''' member's standing can be found with Rows.Find. The scorer gets tie-break ranges only for the
    ''' Ranges method and a single-flight filter only when both IDs are positive. A progress start
    ''' of −1, as CreateDataTableZone passes, leaves the scorer unhooked from the progress object;
    ''' otherwise it reports into the first half of the range.
    ''' </summary>
    Private Function GetScoringResultsDataTable(ByVal objRoundList As CRoundList, ByVal nMethod As TPPGroupingTypes, _
                                                ByVal nScoreType As TPPScoreType, ByVal nTieBreak As TPPTieBreakMethod, _
                                                ByVal objTieBreakRanges As CTieBreakRanges, _
                                                ByVal objTeamGroup As CTeamGroup, _
                                                ByVal nFlightID As Integer, ByVal nFlightGroupID As Integer, _
                                                ByVal bTeams As Boolean, _
                                                ByVal nProgressPctStart As Integer, _
                                                ByVal nProgressPctRange As Integer) As DataTable
        Dim objScores As CTournamentScores, dsScores As DataSet, dtScores As DataTable, objRoundListItem As CRoundListItem
        Dim nFlightIDs As CGHINIDArrayList, nFinalRound As Integer
        Dim adcKey(1) As DataColumn, adcKey2(1) As DataColumn

        objScores = New CTournamentScores(objRoundList.GetRoundsList, nScoreType)
        If nProgressPctStart > -1 Then
            m_objProgress.SetupScoreProgress(objScores, nProgressPctStart, (nProgressPctRange * 0.5))
        End If
        With objScores
            .TieBreakMethod = nTieBreak

            Select Case nTieBreak
                Case TPPTieBreakMethod.Ranges : .TieBreakRanges = objTieBreakRanges.CreateScoringCollection
            End Select

            If nFlightID > 0 And nFlightGroupID > 0 Then
                nFlightIDs = New CGHINIDArrayList
                nFlightIDs.Add(nFlightID)
                .FlightIds = nFlightIDs
                .FlightGroupID = nFlightGroupID
            End If
            .HandicapMethod = Nothing

            If Not (objTeamGroup Is Nothing) Then
                .TeamGroupID = objTeamGroup.ID
            End If

            dsScores = .GetTournamentScores
        End With
        For Each objRoundListItem In objRoundList
            If nFinalRound < objRoundListItem.Round.Round Then
                nFinalRound = objRoundListItem.Round.Round
            End If
        Next

        ' Teams are keyed on TeamID and Round, players on TournamentPlayerID and Round. Any
        ' caller's Find must pass the member ID first and the round second.
        dtScores = ScoringTable(dsScores, bTeams, nMethod, nScoreType)
        If bTeams Then
            adcKey(0) = dtScores.Columns("TeamID")
            adcKey(1) = dtScores.Columns("Round")
            dtScores.PrimaryKey = adcKey
        Else
            adcKey2(0) = dtScores.Columns("TournamentPlayerID")
            adcKey2(1) = dtScores.Columns("Round")
            dtScores.PrimaryKey = adcKey2
        End If

        If nProgressPctStart > -1 Then
            m_objProgress.RemoveScoreProgress(objScores)
        End If
        Return dtScores
    End Function
    ''' <summary>
    ''' Reads the candidate rows for one slice with the full grouping query and fills GroupStat or
    ''' GroupSubStat in memory when the method or sub-method is score or random based. It then hands
    ''' the table to GroupItemDataView to cut into groups. Progress takes 20 percent of the range
    ''' for the query, half of the remainder for the stat step, and the rest for group assignment.
    ''' Example: start 0, range 10 reports 2, then 6, leaving start 6 and range 4.
    ''' </summary>
    Private Function GroupItems(ByVal bTeams As Boolean, ByVal nGroupingMethod As TPPGroupingMethods, ByVal nTournamentID As Integer, ByVal nSize As Integer, ByVal nGroupMethod As TPPGroupingTypes, _
                                ByVal nGroupSubMethod As TPPGroupingTypes, ByVal bSmallOnTop As Boolean, ByVal bEvenGroups As Boolean, _
                                ByVal bExempt As Boolean, ByVal nFlightGroupMethod As TPPPairingFlight, _
                                ByVal objTieBreakRanges As CTieBreakRanges, _
                                Optional ByVal nSort As TPPPairingSort = TPPPairingSort.Ascending, _
                                Optional ByVal bOnlyPopulated As Boolean = False, _
                                Optional ByVal objTournamentRound As CTournamentRound = Nothing, Optional ByVal objTournamentCourse As CTournamentCourse = Nothing, Optional ByVal objTeamGroup As CTeamGroup = Nothing, _
                                Optional ByVal objRoundList As CRoundList = Nothing, _
                                Optional ByVal nFlightGroupID As Integer = 0, Optional ByVal nFlightID As Integer = 0, _
                                Optional ByVal nScoreType As TPPScoreType = Nothing, _
                                Optional ByVal nTieBreak As TPPTieBreakMethod = Nothing, _
                                Optional ByVal nGender As TPPGender = Nothing, Optional ByVal nSide As TPPSide = Nothing, Optional ByVal szIDExclude As String = Nothing, _
                                Optional ByVal nProgressPctStart As Integer = 0, Optional ByVal nProgressPctRange As Integer = 10) As DataView
        Dim szSQL As String

        Dim bScore As Boolean, bRandom As Boolean, bPrimary As Boolean
        Dim nScoreMethod As TPPGroupingTypes, nRound As Integer
        Dim drEntry As DataRow, drResult As DataRow, dtEntries As DataTable, dtScores As DataTable

        Try
            ' The final argument selects an ascending query only when nSort is Ascending; any
            ' other sort value orders descending.
            szSQL = GetGroupingSQL(True, bTeams, nGroupingMethod, nTournamentID, nGroupMethod, nGroupSubMethod, nGender, _
                                   bOnlyPopulated, bExempt, objTournamentRound, objTournamentCourse, objTeamGroup, _
                                   nFlightGroupID, nFlightID, nFlightGroupMethod, nSide, szIDExclude, nSort = TPPPairingSort.Ascending)
            dtEntries = TPPDatabase.PopulateDataTable(szSQL)
            m_objProgress.Changed(Nothing, (nProgressPctStart + (0.2 * nProgressPctRange)))
            nProgressPctStart += (0.2 * nProgressPctRange)
            nProgressPctRange -= CInt(0.2 * nProgressPctRange)

            ' determine if players are being grouped by score, random or neither
            Select Case nGroupMethod
                Case TPPGroupingTypes.Gross, TPPGroupingTypes.Net
                    bScore = True
                    bPrimary = True
                    bRandom = False
                    nScoreMethod = nGroupMethod
                Case TPPGroupingTypes.Random
                    bRandom = True
                    bPrimary = True
                Case Else
                    bPrimary = False
                    Select Case nGroupSubMethod
                        Case TPPGroupingTypes.Gross, TPPGroupingTypes.Net
                            bScore = True
                            nScoreMethod = nGroupSubMethod
                        Case TPPGroupingTypes.Random
                            bScore = False
                            bRandom = True
                        Case Else
                            bRandom = False
                            bScore = False
                    End Select
            End Select

            ' Score grouping ranks members by SubTotalRankNumeric from the highest round in the
            ' list. Every entry first gets Integer.MaxValue, so members with no score row sort
            ' after all ranked members in an ascending sort.
            If bScore Then
                dtScores = GetScoringResultsDataTable(objRoundList, nScoreMethod, nScoreType, nTieBreak, objTieBreakRanges, objTeamGroup, nFlightID, nFlightGroupID, bTeams, nProgressPctStart, nProgressPctRange)

                nRound = objRoundList.GetMaximumRound
                For Each drEntry In dtEntries.Rows
                    ' Assign stat values prior to sort
                    If bPrimary Then
                        drEntry(gc_szGroupingStat) = Integer.MaxValue
                    Else
                        drEntry(gc_szGroupingSubStat) = Integer.MaxValue
                    End If
                    ' The lookup uses the primary key set in GetScoringResultsDataTable, in key
                    ' order: member ID, then round.
                    drResult = dtScores.Rows.Find(New Object() {CInt(drEntry(gc_szGroupingMemberID)), nRound})
                    If Not (drResult Is Nothing) Then
                        If bPrimary Then
                            drEntry(gc_szGroupingStat) = CInt(drResult("SubTotalRankNumeric"))
                        Else
                            drEntry(gc_szGroupingSubStat) = CInt(drResult("SubTotalRankNumeric"))
                        End If
                    End If
                Next

            ElseIf bRandom Then
                ' Randomize seeds Rnd from the system timer, so each run gives a different order.
                ' Each stat becomes a value from 0 up to, but not including, Integer.MaxValue.
                Randomize()
                For Each drEntry In dtEntries.Rows
                    If bPrimary Then
                        drEntry(gc_szGroupingStat) = Rnd() * Integer.MaxValue
                    Else
                        drEntry(gc_szGroupingSubStat) = Rnd() * Integer.MaxValue
                    End If
                Next
            End If

            m_objProgress.Changed(Nothing, (nProgressPctStart + (0.5 * nProgressPctRange)))
            nProgressPctStart += (0.5 * nProgressPctRange)
            nProgressPctRange -= CInt(0.5 * nProgressPctRange)

            ' Exempt ordering applies only to individual players, because the team query selects
            ' no Exempt column.
            GroupItems = GroupItemDataView(dtEntries, bEvenGroups, nSize, bSmallOnTop, (bExempt And Not bTeams), _
                                           nSort, nGroupMethod, nProgressPctStart, nProgressPctRange)
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Cuts an ordered candidate table into groups by adding GroupNumber and Position columns to
    ''' it. It builds a list of group sizes, sorts the rows by Exempt (when requested), GroupStat,
    ''' TieBreakField and GroupSubStat, and fills each group in turn to its listed size. It returns
    ''' a new view over the same table ordered by GroupNumber then Position. An empty table comes
    ''' back with only the two added columns. Because columns are added, a second call on the same
    ''' table would fail.
    ''' </summary>
    Private Function GroupItemDataView(ByVal dtResult As DataTable, ByVal bEvenGroups As Boolean, ByVal nSize As Integer, ByVal bSmallOnTop As Boolean, ByVal bExempt As Boolean, ByVal nSort As TPPPairingSort, _
                                       Optional ByVal nGroupMethod As TPPGroupingTypes = TPPGroupingTypes.EntryNumber, Optional ByVal nProgressPctStart As Integer = 0, Optional ByVal nProgressPctRange As Integer = 10) As DataView
        Dim dv As DataView, drResult As DataRow, drView As DataRowView

        Dim nMaxValue As Integer, nGroupNumber As Integer, nPosition As Integer, nCurrentSize As Integer
        Dim nSizesList As ArrayList
        Dim nLoop As Integer, nGroups As Integer, nShortGroups As Integer, nItems As Integer, nItem As Integer
        Dim nEndMatch As Integer, nCurrentMatch As Integer
        Dim szGroupBy As String, bContinue As Boolean, sbFullSort As System.Text.StringBuilder
        Dim szOrderClause As String

        Dim dcColumn As DataColumn, dcColumn2 As DataColumn
        Dim dc As DataColumnCollection

        dc = dtResult.Columns
        dc.Add(gc_szGroupingGroupNumber, Type.GetType("System.Int32"))
        dc.Add(gc_szGroupingPosition, Type.GetType("System.Int32"))
        dc = Nothing

        nItems = dtResult.Rows.Count
        If nItems > 0 Then

            ' Determine group sizes
            nSizesList = New ArrayList

            Select Case nGroupMethod
                ' Club, School and State groups never mix values. The loop walks the rows in query
                ' order, and each time GroupStat changes it sizes the run that just ended on its
                ' own. Example: seven rows of one club and three of another, in 4s with even
                ' groups, give a 4 and a 3 for the first club and a 3 for the second.
                Case TPPGroupingTypes.Club, TPPGroupingTypes.School, TPPGroupingTypes.State
                    bContinue = True
                    For Each drResult In dtResult.Rows
                        If drResult(gc_szGroupingStat) Is DBNull.Value Then
                            szOrderClause = Nothing
                        Else
                            szOrderClause = drResult(gc_szGroupingStat).ToString
                        End If
                        ' bContinue forces the first row to start a run even if its value compares
                        ' equal to the initial empty szGroupBy. StrComp in Text mode ignores case
                        ' and treats Nothing as an empty string, so null and empty values fall
                        ' into the same run.
                        If StrComp(szGroupBy, szOrderClause, CompareMethod.Text) <> 0 Or bContinue Then
                            bContinue = False
                            ' New Group By value, so determine number of people
                            szGroupBy = drResult(gc_szGroupingStat).ToString
                            ' nMaxValue is the 1-based row number where the current run started,
                            ' and nPosition is the row number of the latest row, so a run holds
                            ' nPosition − nMaxValue + 1 rows. When a new value appears, the
                            ' finished run is sized and the next run starts at nPosition + 1.
                            If nMaxValue = 0 Then
                                nMaxValue = 1   ' Only happens once for the first value
                            Else
                                ' The size is reset to nSize for every run because GetGroupSizes
                                ' can lower it, and each run must start from the requested size.
                                nCurrentSize = nSize
                                ' Determine group sizes for the # of people since the last new Group By value
                                GetGroupSizes(bEvenGroups, nPosition - nMaxValue + 1, nCurrentSize, nShortGroups, nGroups)
                                For nLoop = 1 To nGroups
                                    nSizesList.Add(GetCurrentGroupSize(nCurrentSize, bEvenGroups, bSmallOnTop, nLoop, nShortGroups, nGroups, nPosition - nMaxValue + 1))
                                Next
                                nMaxValue = (nPosition + 1)
                            End If
                            nPosition = nMaxValue
                        Else
                            nPosition += 1
                        End If
                    Next

                    ' The last run never meets a following value, so it is sized after the loop.
                    If nMaxValue > 0 Then
                        ' determine sizes for people after the last Group By value
                        nCurrentSize = nSize
                        GetGroupSizes(bEvenGroups, nPosition - nMaxValue + 1, nCurrentSize, nShortGroups, nGroups)
                        For nLoop = 1 To nGroups
                            nSizesList.Add(GetCurrentGroupSize(nCurrentSize, bEvenGroups, bSmallOnTop, nLoop, nShortGroups, nGroups, nPosition - nMaxValue + 1))
                        Next
                    End If
                ' Here nSize itself is handed to GetGroupSizes ByRef, so a lowered size is the one
                ' GetCurrentGroupSize uses for every group.
                Case Else
                    ' Get Group Sizes for total # of people
                    GetGroupSizes(bEvenGroups, nItems, nSize, nShortGroups, nGroups)
                    For nLoop = 1 To nGroups
                        nSizesList.Add(GetCurrentGroupSize(nSize, bEvenGroups, bSmallOnTop, nLoop, nShortGroups, nGroups, nItems))
                    Next
            End Select

            ' Assign group numbers
            nGroupNumber = 1
            nItem = 0
            nCurrentMatch = 0
            dv = New DataView(dtResult)
            sbFullSort = New System.Text.StringBuilder
            With sbFullSort
                ' The Exempt key sorts descending when the stat sorts ascending, and ascending
                ' otherwise, so in the usual ascending case rows with the higher Exempt value
                ' lead.
                If bExempt Then
                    .Append("[")
                    .Append(gc_szGroupingExempt)
                    .Append("] ")
                    If nSort = TPPPairingSort.Ascending Then
                        .Append(" DESC")
                    End If

                    .Append(",")
                End If

                .Append("[")
                .Append(gc_szGroupingStat)
                .Append("] ")
                If nSort <> TPPPairingSort.Ascending Then
                    .Append(" DESC")
                End If
                ' Columns(name) returns Nothing for a missing column, so the tie-break and
                ' sub-stat keys are added only when the table has them. The match-play query, for
                ' one, selects no TieBreakField.
                Try
                    dcColumn = dtResult.Columns(gc_szGroupingTieBreak)
                    If Not (dcColumn Is Nothing) Then
                        .Append(", [")
                        .Append(gc_szGroupingTieBreak)
                        .Append("] ")
                        If nSort <> TPPPairingSort.Ascending Then
                            .Append(" DESC")
                        End If
                    End If
                Catch
                End Try
                Try
                    dcColumn2 = dtResult.Columns(gc_szGroupingSubStat)
                    If Not (dcColumn2 Is Nothing) Then
                        .Append(", [")
                        .Append(gc_szGroupingSubStat)
                        .Append("] ")
                        If nSort <> TPPPairingSort.Ascending Then
                            .Append(" DESC")
                        End If

                    End If
                Catch
                End Try
            End With
            dv.Sort = sbFullSort.ToString
            ' nItem counts seats in the current group and nCurrentMatch counts rows overall. On
            ' each group's first row the target size is read from the size list, whose entries are
            ' in group order.
            For Each drView In dv
                If nItem = 0 Then
                    nEndMatch = nSizesList(nGroupNumber - 1)
                End If
                nCurrentMatch += 1
                nItem += 1
                drView(gc_szGroupingGroupNumber) = nGroupNumber
                ' DescendingHonors fills seats backwards, so the first row sorted into a group of
                ' 4 gets Position 4 and the last gets Position 1.
                If nSort = TPPPairingSort.DescendingHonors Then
                    drView(gc_szGroupingPosition) = (nEndMatch - nItem) + 1
                Else
                    drView(gc_szGroupingPosition) = nItem
                End If

                ' Reaching the listed size closes the group; the next row opens the following
                ' group and reads its size from the list.
                If nItem >= nEndMatch Then
                    ' Current Group is full, move to next group
                    nGroupNumber += 1
                    nItem = 0
                End If
                m_objProgress.Changed(Nothing, (nProgressPctStart + ((nCurrentMatch * nProgressPctRange) / dtResult.Rows.Count)))
            Next

            nSizesList = Nothing
            dv.Dispose()
            dv = Nothing

        End If

        ' The sorting view is disposed and a fresh view returned, giving callers rows in group and
        ' seat order, which TransposeGroupingDataview and MergeGroupingDataViews rely on.
        dv = New DataView(dtResult)
        dv.Sort = "[GroupNumber], [Position]"

        Return dv
    End Function

    ''' <summary>
    ''' Builds groups that each take one member from every ranking band. The group count is the
    ''' entry count divided by nSize, rounded up. GroupItems cuts the ranked list into bands of that
    ''' many members, so a member's band is its GroupNumber and its rank inside the band is its
    ''' Position. Each member then moves to a group chosen from that Position, reversed on even
    ''' bands, and its band number becomes its new seat. The nGroupMethod received here is the
    ''' ranking used for the bands.
    ''' </summary>
    Private Function GroupItemsABCD(ByVal bTeams As Boolean, ByVal nGroupingMethod As TPPGroupingMethods, ByVal nTournamentID As Integer, ByVal nSize As Integer, _
                                    ByVal nGroupMethod As TPPGroupingTypes, _
                                    ByVal bSmallOnTop As Boolean, ByVal bEvenGroups As Boolean, ByVal bExempt As Boolean, _
                                    ByVal nABCDRandomization As Integer, ByVal nFlightGroupMethod As TPPPairingFlight, ByVal objTieBreakRanges As CTieBreakRanges, _
                                    Optional ByVal nSort As TPPPairingSort = TPPPairingSort.Ascending, _
                                    Optional ByVal bOnlyPopulated As Boolean = False, _
                                    Optional ByVal objTournamentRound As CTournamentRound = Nothing, Optional ByVal objTournamentCourse As CTournamentCourse = Nothing, Optional ByVal objTeamGroup As CTeamGroup = Nothing, _
                                    Optional ByVal objRoundList As CRoundList = Nothing, _
                                    Optional ByVal nFlightGroupID As Integer = 0, Optional ByVal nFlightID As Integer = 0, _
                                    Optional ByVal nScoreType As TPPScoreType = Nothing, _
                                    Optional ByVal nTieBreak As TPPTieBreakMethod = Nothing, _
                                    Optional ByVal nGender As TPPGender = Nothing, Optional ByVal nSide As TPPSide = Nothing, _
                                    Optional ByVal szIDExclude As String = Nothing, Optional ByVal nProgressPctStart As Integer = 0, Optional ByVal nProgressPctRange As Integer = 10) As DataView

        Dim nEntries As Integer, nCurrentEntry As Integer, nEvenSizeGroups As Integer, nCurrentGroup As Integer
        Dim nGroups As Integer, nShortGroups As Integer, nFemales As Integer, dv As DataView
        Dim drResult As DataRowView, nTest As Integer
        Dim drv As DataRowView

        Try
            nEntries = CInt(TPPDatabase.ExecuteScalar(GetGroupingSQL(False, bTeams, nGroupingMethod, nTournamentID, nGroupMethod, TPPGroupingTypes.EntryNumber, nGender, _
                                                                     bOnlyPopulated, False, objTournamentRound, objTournamentCourse, objTeamGroup, _
                                                                     nFlightGroupID, nFlightID, nFlightGroupMethod, nSide, szIDExclude), CStr(0)))
            ' Determine sizes
            ' Creates approximately even groups using ABCD cost
            nEvenSizeGroups = nEntries \ nSize
            If nEntries Mod nSize > 0 Then nEvenSizeGroups += 1

            ' Small-on-top and even groups are switched off for the banding call, so for an
            ' ordinary ranking every band except the last is exactly nEvenSizeGroups long. Half of
            ' the progress range goes to this step.
            dv = GroupItems(bTeams, nGroupingMethod, nTournamentID, nEvenSizeGroups, nGroupMethod, TPPGroupingTypes.EntryNumber, False, False, bExempt, nFlightGroupMethod, _
                            objTieBreakRanges, nSort, bOnlyPopulated, objTournamentRound, objTournamentCourse, objTeamGroup, _
                            objRoundList, nFlightGroupID, nFlightID, nScoreType, nTieBreak, nGender, nSide, szIDExclude, _
                            nProgressPctStart, (nProgressPctRange * 0.5))
            nProgressPctStart += CInt(nProgressPctRange * 0.5)
            nProgressPctRange -= CInt(nProgressPctRange * 0.5)
            m_objProgress.Changed(Nothing, nProgressPctStart)

            If dv.Count > 0 Then
                ' If applicable randomize by multiplying by random # between 0 and ABCD Randomization value
                If nABCDRandomization > 0 Then
                    ' Only these numeric methods are randomised: each GroupStat that is set and
                    ' below Integer.MaxValue is multiplied by a
                    ' random value in [0, nABCDRandomization), so a stat of 0 stays 0 while the
                    ' others can change order inside their band.
                    Select Case nGroupMethod
                        Case TPPGroupingTypes.HandicapIndex, TPPGroupingTypes.CourseHandicap, TPPGroupingTypes.EntryNumber, _
                            TPPGroupingTypes.Gross, TPPGroupingTypes.Net
                            Dim nNumber As Double
                            Randomize()
                            For Each drResult In dv
                                ' Assign stat values to match # of items in subgroup
                                If Not IsDBNull(drResult.Row(gc_szGroupingStat)) AndAlso CDbl(drResult.Row(gc_szGroupingStat)) < Integer.MaxValue Then
                                    nNumber = CDbl(drResult.Row(gc_szGroupingStat))
                                    nNumber *= Rnd(1) * nABCDRandomization
                                    drResult.Row(gc_szGroupingStat) = nNumber
                                End If
                            Next

                            ' Resort based upon the randomized numbers to produce new order
                            dv.Sort = "[GroupNumber], " & _
                                      "[GroupStat], " & _
                                      "[TieBreakField]," & _
                                      "[GroupSubStat]"

                            ' Reassign Positions based upon new ranking
                            nCurrentEntry = 1
                            ' After randomizing, positions inside each band are renumbered 1, 2, 3
                            ' and so on in the new order, so the reassignment below sends members
                            ' to different groups.
                            nCurrentGroup = 0
                            nFemales = 0
                            For Each drv In dv
                                If nCurrentGroup <> CInt(drv.Row(gc_szGroupingGroupNumber)) Then
                                    nCurrentGroup = CInt(drv.Row(gc_szGroupingGroupNumber))
                                    nCurrentEntry = 1
                                End If
                                drv.Row(gc_szGroupingPosition) = nCurrentEntry
                                nCurrentEntry += 1
                                nFemales += 1

                                m_objProgress.Changed(Nothing, (nProgressPctStart + (((0.2 * nProgressPctRange) * nCurrentEntry) / dv.Count)))
                            Next
                    End Select
                End If

                ' Twenty percent of the remaining range is consumed here whether or not
                ' randomization ran.
                nProgressPctStart += CInt(nProgressPctRange * 0.2)
                nProgressPctRange -= CInt(nProgressPctRange * 0.2)

                ' Get Group Sizes for total # of people
                GetGroupSizes(bEvenGroups, nEntries, nSize, nShortGroups, nGroups)
                ' Assign identifier to indicate small groups are to be assigned first.
                If (nEntries Mod nSize > 0) And bSmallOnTop Then
                    ' Runs only when bSmallOnTop is set and the entries do not divide evenly by
                    ' nSize as GetGroupSizes left it, which may be lower than requested. Rows
                    ' whose band number equals that nSize have their Position raised by
                    ' nShortGroups, which moves them to a different group in the assignment below.
                    For Each drv In dv
                        If nSize = CInt(drv.Row(gc_szGroupingGroupNumber)) Then
                            drv.Row(gc_szGroupingPosition) = CInt(drv.Row(gc_szGroupingPosition)) + nShortGroups
                        End If
                    Next
                End If

                ' Assign players
                nFemales = 0

                ' Odd bands go left to right and even bands right to left. Example: 8 entries in
                ' 4s makes 2 groups and bands of 2. Band 1 sends Positions 1 and 2 to groups 1 and
                ' 2, and band 2 sends them to groups 2 and 1. Bands 3 and 4 repeat that pattern,
                ' so group 1 gets the first member of bands 1 and 3 and the second of bands 2 and
                ' 4.
                For Each drv In dv
                    With drv
                        nTest = CInt(drv.Row(gc_szGroupingGroupNumber))

                        If (nTest Mod 2) = 1 Then
                            ' group # is odd so keep n-th person in n-th group
                            drv.Row(gc_szGroupingGroupNumber) = drv.Row(gc_szGroupingPosition)
                        Else
                            ' group # is even so put first person to be assigned in last group, second in second to last group, etc.
                            drv.Row(gc_szGroupingGroupNumber) = nEvenSizeGroups - CInt(drv.Row(gc_szGroupingPosition)) + 1
                        End If

                        ' A member's seat in its new group is its band number, so the first band's
                        ' member sits in seat 1, the second band's in seat 2, and so on.
                        drv.Row(gc_szGroupingPosition) = nTest

                    End With
                    m_objProgress.Changed(Nothing, (nProgressPctStart + ((nProgressPctRange * nCurrentEntry) / dv.Count)))
                Next
            End If

            m_objProgress.Changed(Nothing, (nProgressPctRange + nProgressPctStart))

            ' The view is re-sorted by the new group and seat, as the merge and transpose steps
            ' need.
            dv.Sort = "[GroupNumber], [Position]"
            GroupItemsABCD = dv
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Groups individual players by gender. Women and men are grouped in separate passes with a
    ''' gender filter, using GroupItemsABCD ranked by the sub-method for ABCD and GroupItems
    ''' otherwise. The men's rows are then appended to the women's table. Mixed groups give each
    ''' gender a share of every group in proportion to its count; gender-only grouping gives each
    ''' its full size and its own groups. Progress reaches 40 percent of the range after the women
    ''' and 80 after the men; the merge takes the rest.
    ''' </summary>
    Private Function GroupItemsGender(ByVal nGroupingMethod As TPPGroupingMethods, ByVal nTournamentID As Integer, ByVal nSize As Integer, _
                                                     ByVal nGroupMethod As TPPGroupingTypes, ByVal nGroupSubMethod As TPPGroupingTypes, _
                                                     ByVal bSmallOnTop As Boolean, ByVal bEvenGroups As Boolean, _
                                      ByVal bGroupByGender As Boolean, ByVal bExempt As Boolean, _
                                      ByVal bMixedGroups As Boolean, ByVal nFlightGroupMethod As TPPPairingFlight, ByVal objTieBreakRanges As CTieBreakRanges, _
                                      Optional ByVal nSort As TPPPairingSort = TPPPairingSort.Ascending, _
                                                    Optional ByVal nABCDRandomization As Integer = 0, _
                                      Optional ByVal bOnlyPopulated As Boolean = False, _
                                      Optional ByVal objTournamentRound As CTournamentRound = Nothing, Optional ByVal objTournamentCourse As CTournamentCourse = Nothing, _
                                      Optional ByVal objRoundList As CRoundList = Nothing, _
                                      Optional ByVal nFlightGroupID As Integer = 0, Optional ByVal nFlightID As Integer = 0, _
                                      Optional ByVal nScoreType As TPPScoreType = Nothing, _
                                      Optional ByVal nTieBreak As TPPTieBreakMethod = Nothing, _
                                      Optional ByVal nSide As TPPSide = Nothing, Optional ByVal szIDExclude As String = Nothing, _
                                      Optional ByVal nProgressPctStart As Integer = 0, Optional ByVal nProgressPctRange As Integer = 10) As DataView
        Dim drEntry As DataRow, drResult As DataRowView, dvGroup As DataView

        Dim dvGroupFemale As DataView
        Dim dvGroupMale As DataView, nEntries As Integer, nFemales As Integer, nMales As Integer
        Dim nPCTFemale As Double, nFemaleSize As Integer, nMaleSize As Integer
        Dim drMale As DataRow, nThisSize As Integer, nCurrentGender As TPPGender
        Dim nLoop As Integer, nStartPct As Integer

        Try
            nCurrentGender = TPPGender.Female
            nFemales = GetMemberCount(False, nGroupingMethod, nGroupMethod, nTournamentID, bOnlyPopulated, _
                                      objTournamentRound, objTournamentCourse, Nothing, _
                                      nFlightGroupID, nFlightID, nFlightGroupMethod, TPPGender.Female, nSide)
            nMales = GetMemberCount(False, nGroupingMethod, nGroupMethod, nTournamentID, bOnlyPopulated, _
                                    objTournamentRound, objTournamentCourse, Nothing, _
                                    nFlightGroupID, nFlightID, nFlightGroupMethod, TPPGender.Male, nSide)
            nEntries = nFemales + nMales
            If bMixedGroups Then
                If nFemales <> nMales Then
                    ' Example: 6 women and 18 men with size 4 give 0.25 × 4 = 1 woman and 3 men
                    ' per group. Math.Round rounds halves to even, so 3 women out of 24 gives 0.5,
                    ' which rounds to 0 and is then raised to 1 by the check below.
                    nPCTFemale = nFemales / nEntries
                    nFemaleSize = CInt(Math.Round(nPCTFemale * nSize, 0))
                    nMaleSize = nSize - nFemaleSize
                Else
                    ' With equal counts an odd size is lowered by one so both genders get the same
                    ' number of seats: 10 women, 10 men and size 5 give 2 and 2. Only the local
                    ' copy changes; CreateGroups still transposes with the requested size.
                    If (nSize Mod 2) = 1 And nSize > 1 Then
                        nSize -= 1
                    End If
                    nFemaleSize = nSize \ 2
                    nMaleSize = nSize - nFemaleSize
                End If

                ' A gender that has any members gets at least one seat per group, taken from the
                ' other gender.
                If nFemales > 0 And nFemaleSize = 0 Then
                    nFemaleSize = 1
                    nMaleSize = nSize - nFemaleSize
                ElseIf nMales > 0 And nMaleSize = 0 Then
                    nMaleSize = 1
                    nFemaleSize = nSize - nMaleSize
                End If
            Else
                ' Gender-only grouping gives each gender full-size groups of its own, which the
                ' merge below numbers one after another.
                nFemaleSize = nSize
                nMaleSize = nSize
            End If
            nStartPct = nProgressPctStart
            ' nLoop is the progress point at which the current gender's pass should end: 40
            ' percent of the range for women, then 80 percent for men.
            nLoop = CInt(nStartPct + nProgressPctRange * 0.4)
            While True
                If nCurrentGender = TPPGender.Female Then
                    ' First time is for women, 2nd Males
                    nThisSize = nFemaleSize
                Else
                    nThisSize = nMaleSize
                End If

                Select Case nGroupMethod
                    Case TPPGroupingTypes.ABCD
                        dvGroup = GroupItemsABCD(False, nGroupingMethod, nTournamentID, nThisSize, nGroupSubMethod, _
                                                 bSmallOnTop, bEvenGroups, _
                                                 bExempt, nABCDRandomization, _
                                                 nFlightGroupMethod, _
                                                 objTieBreakRanges, nSort, _
                                                 bOnlyPopulated, objTournamentRound, objTournamentCourse, Nothing, objRoundList, _
                                                 nFlightGroupID, nFlightID, nScoreType, nTieBreak, nCurrentGender, nSide, szIDExclude, _
                                                 nStartPct, nLoop - nStartPct)

                    Case Else
                        dvGroup = GroupItems(False, nGroupingMethod, nTournamentID, nThisSize, nGroupMethod, _
                                             nGroupSubMethod, bSmallOnTop, bEvenGroups, bExempt, _
                                             nFlightGroupMethod, objTieBreakRanges, nSort, _
                                             bOnlyPopulated, objTournamentRound, _
                                             objTournamentCourse, Nothing, objRoundList, _
                                             nFlightGroupID, nFlightID, nScoreType, nTieBreak, nCurrentGender, nSide, szIDExclude, _
                                             nStartPct, nLoop - nStartPct)
                End Select

                ' Women are processed first. After their view is stored, the loop switches to men
                ' and exits after the men's pass.
                Select Case nCurrentGender
                    Case TPPGender.Female
                        dvGroupFemale = dvGroup
                        nCurrentGender = TPPGender.Male
                        nStartPct = nLoop
                        m_objProgress.Changed(Nothing, nStartPct)
                        nLoop = CInt(nProgressPctStart + (0.8 * nProgressPctRange))

                    Case TPPGender.Male
                        dvGroupMale = dvGroup
                        m_objProgress.Changed(Nothing, nStartPct)
                        Exit While
                End Select
            End While

            m_objProgress.Changed(Nothing, nLoop)
            ' The remaining range, from the 80 percent point to the end, is spread over the men's
            ' rows as they are merged.
            nProgressPctRange = (nProgressPctStart + nProgressPctRange) - nLoop

            ' Men's rows are appended to the women's table. By gender, each men's group gets a new
            ' number after the highest group number in the women's view. Mixed, men keep
            ' their group numbers and their Positions move up by nFemaleSize so women fill the
            ' front of each group; with one woman per group a man at Position 1 becomes 2.
            dvGroup = dvGroupFemale
            Dim nNewValue As Integer, nLowerLimit As Integer, nLast As Integer
            nNewValue = 0
            If dvGroup.Count = 0 Then
                nLowerLimit = 0
            Else
                nLowerLimit = CInt(dvGroup(dvGroup.Count - 1)(gc_szGroupingGroupNumber))
            End If

            nLast = 0
            For Each drResult In dvGroupMale
                drMale = drResult.Row
                drEntry = dvGroup.Table.Rows.Add(drMale.ItemArray)
                If bGroupByGender Then
                    If nNewValue <> CInt(drMale(gc_szGroupingGroupNumber)) Then
                        nLowerLimit += 1
                        nNewValue = CInt(drMale(gc_szGroupingGroupNumber))
                    End If
                    drEntry(gc_szGroupingGroupNumber) = nLowerLimit
                Else
                    drEntry(gc_szGroupingPosition) = nFemaleSize + CInt(drEntry(gc_szGroupingPosition))
                End If

                nLast += 1
                m_objProgress.Changed(Nothing, nLoop + ((nProgressPctRange * nLast) / dvGroupMale.Count))
            Next

            dvGroup.Sort = "[GroupNumber], [Position]"

            GroupItemsGender = dvGroup
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the match-play candidate query for one match group round. MatchID is aliased as
    ''' MemberID, and GroupStat and GroupSubStat are chosen by the TBD setting so GroupItemDataView
    ''' can sort matches by them. MatchNumber also serves as EntryNumber. The query has no ORDER BY;
    ''' GroupItemDataView does the ordering.
    ''' </summary>
    Private Function GetGroupingSQL(ByVal nMatchGroupRoundID As Integer, ByVal nMatchTBD As TPPPairingMatchTBD, Optional ByVal bAscending As Boolean = True) As String
        Dim szOrder As String, sbResult As System.Text.StringBuilder

        Try
            sbResult = New System.Text.StringBuilder

            szOrder = " "
            If bAscending Then
                szOrder &= "ASC"
            Else
                szOrder &= "DESC"
            End If

            With sbResult
                .Append("SELECT MatchID ")
                .Append(gc_szGroupingMemberID)
                .Append(",")
                Select Case nMatchTBD
                    ' AssignedOrder sorts by the stored Position, then by match number.
                    Case TPPPairingMatchTBD.AssignedOrder
                        .Append("[Position]")
                        .Append(" ")
                        .Append(gc_szGroupingStat)
                        .Append(",")
                        .Append("MatchNumber")

                    ' MoveToEnd makes TBD the primary stat, so in an ascending sort matches with
                    ' TBD 1 follow those with a lower TBD value. Within the TBD matches
                    ' PairingSeed orders them; the others are ordered by MatchNumber.
                    Case TPPPairingMatchTBD.MoveToEnd
                        .Append("TBD")
                        .Append(" ")
                        .Append(gc_szGroupingStat)
                        .Append(",")
                        .Append("CASE TBD WHEN 1 THEN PairingSeed ELSE MatchNumber END")

                    ' Negating the seed reverses the seed order among TBD matches. Example: seeds
                    ' 3 and 5 become −3 and −5, so seed 5 comes first in an ascending sort.
                    Case TPPPairingMatchTBD.MoveToEndReverse
                        .Append("TBD")
                        .Append(" ")
                        .Append(gc_szGroupingStat)
                        .Append(",")
                        .Append("CASE TBD WHEN 1 THEN -1 * PairingSeed ELSE MatchNumber END")
                End Select

                ' The expression chosen above is aliased GroupSubStat by this space-separated
                ' alias.
                .Append(" ")
                .Append(gc_szGroupingSubStat)
                .Append(",")
                .Append("MatchNumber")
                .Append(" ")
                .Append(gc_szGroupingEntryNumber)
                .Append(",")
                .Append(gc_szGroupingFlightID)
                .Append(",")
                .Append(gc_szGroupingFlightNumber)
                .Append(",")
                .Append(gc_szGroupingSide)

                .Append(" FROM dbo.GroupingTournamentMatch(")
                .Append(nMatchGroupRoundID)
                .Append(")")

                GetGroupingSQL = .ToString
            End With
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
    ''' <summary>
    ''' Builds the main grouping query for players or teams. With bReturnFields it selects the
    ''' member ID, Exempt for players, the GroupStat, GroupSubStat and TieBreakField expressions,
    ''' the entry number, flight ID, flight number and side, then adds an ORDER BY. Without
    ''' bReturnFields it builds a COUNT(1) over the same source. The source is a table-valued
    ''' function taking tournament or team group, flight group, round, course, gender for players,
    ''' flight, side and an exclusion list; absent objects become 0.
    ''' </summary>
    Private Function GetGroupingSQL(ByVal bReturnFields As Boolean, ByVal bTeams As Boolean, ByVal nGroupingMethod As TPPGroupingMethods, ByVal nTournamentID As Integer, _
                                   ByVal nGroupMethod As TPPGroupingTypes, ByVal nGroupSubMethod As TPPGroupingTypes, _
                                   ByVal nGender As TPPGender, ByVal bOnlyPopulated As Boolean, ByVal bExempt As Boolean, _
                                   ByVal objTournamentRound As CTournamentRound, ByVal objTournamentCourse As CTournamentCourse, ByVal objTeamGroup As CTeamGroup, _
                                   ByVal nFlightGroupID As Integer, ByVal nFlightID As Integer, ByVal nFlightGroupMethod As TPPPairingFlight, _
                                   ByVal nSide As TPPSide, Optional ByVal szIDExclude As String = Nothing, _
                                   Optional ByVal bAscending As Boolean = True) As String
        Dim nTournamentRoundID As Integer, nTournamentCourseID As Integer, nTeamGroupID As Integer
        Dim szOrder As String, sbResult As System.Text.StringBuilder
        Dim szGender As String, sbSort As System.Text.StringBuilder
        Dim szGroup As String, szSub As String, szEntry As String, szTieBreaker As String

        Try
            szOrder = " "
            If bAscending Then
                szOrder &= "ASC"
            Else
                szOrder &= "DESC"
            End If

            sbResult = New System.Text.StringBuilder
            sbSort = New System.Text.StringBuilder
            If objTournamentRound Is Nothing Then nTournamentRoundID = 0 Else nTournamentRoundID = objTournamentRound.ID
            If objTournamentCourse Is Nothing Then nTournamentCourseID = 0 Else nTournamentCourseID = objTournamentCourse.ID
            If objTeamGroup Is Nothing Then nTeamGroupID = 0 Else nTeamGroupID = objTeamGroup.ID

            szGroup = GetFieldName(nGroupMethod, bTeams)
            szSub = GetFieldName(nGroupSubMethod, bTeams)
            szEntry = GetFieldName(TPPGroupingTypes.EntryNumber, bTeams)
            szTieBreaker = GetFieldTiebreaker(nGroupingMethod, nGroupMethod, bTeams)
            ' Duplicate expressions are removed so each field is selected and sorted once.
            ' Example: CourseHandicap with sub-method HandicapIndex also has HandicapIndex as its
            ' tie-break, so the sub-method is dropped. For EntryNumber as primary, the tie-break
            ' equals the group field and is dropped instead.
            If (szGroup = szSub) Or (szTieBreaker = szSub) Then szSub = Nothing
            If (szGroup = szTieBreaker) Then szTieBreaker = Nothing

            ' Comparing the enum with Nothing compares it with 0, so a gender of 0 leaves szGender
            ' Nothing. The mixed-gender paths pass Female or Male.
            If nGender <> Nothing Then
                szGender = modTPPEngine.TranslateGender(nGender)
            End If

            With sbResult
                If bReturnFields Then
                    If bTeams Then
                        .Append("SELECT TeamID ")
                    Else
                        .Append("SELECT TournamentPlayerID ")
                    End If

                    .Append(gc_szGroupingMemberID)
                    .Append(", ")
                    If Not bTeams Then
                        .Append(gc_szGroupingExempt)
                        .Append(", ")
                    End If
                    .Append(szGroup)
                    .Append(" ")
                    .Append(gc_szGroupingStat)
                    .Append(", ")
                    ' A missing sub-method or tie-break field becomes the literal Null, so the
                    ' selected columns and aliases that later code reads stay the same.
                    If szSub Is Nothing OrElse szSub.Length = 0 Then
                        .Append("Null")
                    Else
                        .Append(szSub)
                    End If
                    .Append(" ")
                    .Append(gc_szGroupingSubStat)
                    .Append(", ")
                    If szTieBreaker Is Nothing OrElse szTieBreaker.Length = 0 Then
                        .Append("Null")
                    Else
                        .Append(szTieBreaker)
                    End If
                    .Append(" ")
                    .Append(gc_szGroupingTieBreak)

                    If Not (szEntry Is Nothing) AndAlso szEntry.Length > 0 Then
                        .Append(", ")
                        .Append(szEntry)
                        .Append(" ")
                        .Append(gc_szGroupingEntryNumber)
                    End If

                    .Append(", ")
                    .Append(gc_szGroupingFlightID)
                    .Append(", ")
                    .Append(gc_szGroupingFlightNumber)
                    .Append(", ")

                    .Append(gc_szGroupingSide)
                Else
                    ' The count query shares the FROM clause and optional WHERE below but has no
                    ' ORDER BY.
                    .Append("SELECT COUNT(1)")
                End If

                If bTeams Then
                    .Append(" FROM dbo.GroupingTournamentTeam(")
                    .Append(nTeamGroupID)
                    .Append(",")
                    .Append(nFlightGroupID)
                    .Append(",")
                    .Append(nTournamentRoundID)
                    .Append(",")
                    .Append(nTournamentCourseID)
                    .Append(",")
                    .Append(nFlightID)
                    .Append(",")
                    .Append(CInt(nSide))
                Else
                    .Append(" FROM dbo.GroupingTournamentPlayer(")
                    .Append(nTournamentID)
                    .Append(",")
                    .Append(nFlightGroupID)
                    .Append(",")
                    .Append(nTournamentRoundID)
                    .Append(",")
                    .Append(nTournamentCourseID)
                    .Append(",")
                    ' Text arguments, gender here and the exclusion list below, go through
                    ' StringLiteral, while the numeric IDs are appended directly.
                    .Append(GARMEREX.Infrastructure.ADO.SQLServer.StringLiteral(szGender))
                    .Append(",")
                    .Append(nFlightID)
                    .Append(",")
                    .Append(CInt(nSide))
                End If

                .Append(",")

                ' The exclusion list is passed as one text argument. CreateFlightsHelper grows it
                ' so later flight batches leave out members already placed.
                If Not (szIDExclude Is Nothing) AndAlso szIDExclude.Length > 0 Then
                    .Append(GARMEREX.Infrastructure.ADO.SQLServer.StringLiteral(szIDExclude))
                Else
                    .Append("Null")
                End If
                .Append(")")

                ' Populated-only filtering applies just to Club, School and State primary
                ' grouping, where it drops members whose value is null.
                If bOnlyPopulated Then
                    Select Case nGroupMethod
                        Case TPPGroupingTypes.Club, TPPGroupingTypes.School, TPPGroupingTypes.State
                            .Append(" WHERE ")
                            .Append(szGroup)
                            .Append(" IS NOT NULL")
                    End Select
                End If

                If bReturnFields Then
                    ' The ORDER BY is assembled in priority order. Exempt comes first, then flight
                    ' number and ID for overlapping or non-overlapping flight grouping within a
                    ' flight group, then the primary field, tie-break, sub-method and finally
                    ' entry number. Each key uses the requested direction and is skipped when it
                    ' is already listed.
                    If bExempt AndAlso Not bTeams Then
                        If sbSort.Length > 0 Then sbSort.Append(", ")
                        sbSort.Append(gc_szGroupingExempt)
                        If bAscending Then
                            sbSort.Append(" DESC")
                        End If
                    End If

                    If nFlightGroupID > 0 Then
                        Select Case nFlightGroupMethod
                            Case TPPPairingFlight.Overlap, TPPPairingFlight.NoOverlap
                                If sbSort.Length > 0 Then sbSort.Append(", ")
                                sbSort.Append(gc_szGroupingFlightNumber)
                                sbSort.Append(szOrder)
                                sbSort.Append(", ")
                                sbSort.Append(gc_szGroupingFlightID)
                                sbSort.Append(szOrder)
                        End Select
                    End If

                    If szGroup IsNot Nothing AndAlso szGroup.Length > 0 AndAlso GetGroupingSQLOrderClauseOK(sbSort, szGroup) Then
                        If sbSort.Length > 0 Then sbSort.Append(", ")
                        sbSort.Append(szGroup)
                        sbSort.Append(szOrder)
                    End If

                    If szTieBreaker IsNot Nothing AndAlso szTieBreaker.Length > 0 AndAlso GetGroupingSQLOrderClauseOK(sbSort, szTieBreaker) Then
                        If sbSort.Length > 0 Then sbSort.Append(", ")
                        sbSort.Append(szTieBreaker)
                        sbSort.Append(szOrder)
                    End If

                    If szSub IsNot Nothing AndAlso szSub.Length > 0 AndAlso GetGroupingSQLOrderClauseOK(sbSort, szSub) Then
                        If sbSort.Length > 0 Then sbSort.Append(", ")
                        sbSort.Append(szSub)
                        sbSort.Append(szOrder)
                    End If

                    ' Entry number is added as the last key only when none of the other three
                    ' fields is the entry field, so equal values still come out in entry order.
                    If (String.Compare(szGroup, szEntry, True) <> 0) AndAlso (String.Compare(szTieBreaker, szEntry, True) <> 0) AndAlso (String.Compare(szSub, szEntry, True) <> 0) AndAlso _
                                        szEntry IsNot Nothing AndAlso szEntry.Length > 0 AndAlso GetGroupingSQLOrderClauseOK(sbSort, szEntry) Then
                        If sbSort.Length > 0 Then sbSort.Append(", ")
                        sbSort.Append(szEntry)
                        sbSort.Append(szOrder)
                    End If

                    If sbSort.Length > 0 Then
                        .Append(" ORDER BY ")
                        .Append(sbSort.ToString)
                    End If
                End If

                GetGroupingSQL = .ToString
            End With
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns True when szField does not yet appear in the sort list. The search is a
    ''' case-insensitive substring match in the current culture, so a name contained in one already
    ''' listed also counts as present. Example: HandicapIndex is treated as present once
    ''' HandicapIndexHigh is listed.
    ''' </summary>
    Private Function GetGroupingSQLOrderClauseOK(ByVal sbInfo As System.Text.StringBuilder, ByVal szField As String) As Boolean
        Dim ci As System.Globalization.CultureInfo

        ci = System.Globalization.CultureInfo.CurrentCulture
        Return (ci.CompareInfo.IndexOf(String.Format("{0}, ", sbInfo.ToString), szField, System.Globalization.CompareOptions.IgnoreCase) < 0)
    End Function

    ''' <summary>
    ''' Reads an existing pairing's groups for a course and renumbers them as one consecutive
    ''' sequence. With bPrevious it first looks up the round whose number is one lower. With a
    ''' flight list, the pairing is found by IDs using only the first flight; otherwise it is found
    ''' without a flight. When no round or pairing is found, pairing ID 0 is sent to the function.
    ''' </summary>
    Private Function CreateDataViewExistingPairings(ByVal objTournamentCourse As CTournamentCourse, ByVal objTournamentRound As CTournamentRound, ByVal bPrevious As Boolean, ByVal objFlightList As CGHINIDArrayList) As DataView
        Dim objPairing As CPairing, nPairingID As Integer, dtGroup As DataTable, nGroup As Integer, nCurrent As Integer
        Dim drGroup As DataRow, nWave As Integer
        Dim objTournament As CTournament
        Dim szSQL As String, nRound As Integer

        objTournament = objTournamentCourse.Tournament
        If bPrevious Then
            nRound = objTournamentRound.Round - 1
            objTournamentRound = objTournamentRound.Tournament.Rounds.Find(nRound, TPPTournamentRoundFind.Round)
        End If

        If Not (objTournamentRound Is Nothing) Then
            If objFlightList Is Nothing OrElse objFlightList.Count = 0 Then
                objPairing = objTournament.Pairings.Find(objTournamentRound, objTournamentCourse, Nothing)
            Else
                objPairing = objTournament.Pairings.Find(objTournamentRound.ID, objTournamentCourse.ID, CInt(objFlightList(0)))
            End If
        End If
        If objPairing Is Nothing Then
            nPairingID = 0
        Else
            nPairingID = objPairing.ID
        End If

        szSQL = "SELECT * " & " FROM dbo.GroupingPreviousRound(" & nPairingID
        szSQL &= ") ORDER BY " & gc_szGroupingWaveNumber & ", " & gc_szGroupingGroupNumber & ", [Position]"

        dtGroup = GARMEREX.TPP.Infrastructure.TPPDatabase.PopulateDataTable(szSQL)

        nGroup = 0
        ' Rows arrive ordered by wave, group and position, and a change in either wave or group
        ' starts a new number. Example: wave 1 groups 1 and 2 followed by wave 2 group 1 become
        ' groups 1, 2 and 3.
        For Each drGroup In dtGroup.Rows
            If nWave <> CInt(drGroup(gc_szGroupingWaveNumber)) Or nCurrent <> CInt(drGroup(gc_szGroupingGroupNumber)) Then
                nWave = CInt(drGroup(gc_szGroupingWaveNumber))
                nCurrent = CInt(drGroup(gc_szGroupingGroupNumber))
                nGroup += 1
            End If
            drGroup(gc_szGroupingGroupNumber) = nGroup
        Next

        Return New DataView(dtGroup)
    End Function

    ''' <summary>
    ''' Builds the match-play grouping. For each match group round it queries the matches, groups
    ''' them with even sizes and no exempt ordering, and merges the rounds so group numbers keep
    ''' counting upward. It then transposes the result to one row per group. An empty round list
    ''' leaves the master view Nothing, giving an empty table.
    ''' </summary>
    Private Function CreateMatchPlayDataTable(ByVal objMatchGroupRounds As CGHINIDArrayList, ByVal nSort As TPPPairingSort, ByVal bEvenGroups As Boolean, ByVal nSize As Integer, ByVal bSmallOnTop As Boolean, ByVal nMatchTBD As TPPPairingMatchTBD) As DataTable
        Dim dtSource As DataTable, dvMaster As DataView, dvExtra As DataView, nMatchGroupRoundID As Integer

        For Each nMatchGroupRoundID In objMatchGroupRounds
            dtSource = TPPDatabase.PopulateDataTable(GetGroupingSQL(nMatchGroupRoundID, nMatchTBD, (nSort = TPPPairingSort.Ascending)))

            dvExtra = GroupItemDataView(dtSource, True, nSize, bSmallOnTop, False, _
                                        nSort, TPPGroupingTypes.EntryNumber, 0, 10)
            If dvMaster Is Nothing Then
                dvMaster = dvExtra
            Else
                MergeGroupingDataViews(dvMaster, dvExtra)
                dvExtra.Dispose()
            End If
        Next

        Return TransposeGroupingDataview(nSize, dvMaster)
    End Function
    ''' <summary>
    ''' Reshapes team groupings for zone pairings. Each input row holds one group's teams in its
    ''' Position columns. For every such row it emits one output row per zone, and each zone row
    ''' takes, from every team in the group, the players at the team positions that
    ''' szCollegeDistribution lists for that zone. Players are looked up by team and position. The
    ''' position is either the stored team position, or a rank within the team by
    ''' SubTotalRankNumeric for the last scored round in the Gross and Net cases.
    ''' </summary>
    Private Function CreateDataTableZone(ByVal dtTeams As DataTable, ByVal nSize As Integer, _
                                         ByVal nCollegeSeed As TPPPairingCollegeSeed, ByVal szCollegeDistribution As String, ByVal nCollegeSize As Integer, _
                                         ByVal objTeamGroup As CTeamGroup, _
                                         ByVal objRoundList As CRoundList, ByVal nMethod As TPPGroupingTypes, ByVal nScoreType As TPPScoreType, ByVal nTieBreak As TPPTieBreakMethod, ByVal objTieBreakRanges As CTieBreakRanges) As DataTable
        Dim adcPosition(1) As DataColumn
        Dim drTeam As DataRow, drResult As DataRow, drResultZone As DataRow, nPosition(objTeamGroup.Size - 1) As Integer
        Dim nResultPosition As Integer, nIndex As Integer, aobjKeys() As Object, szSQL As String, dcColumn As DataColumn
        Dim dv As DataView, nCurrentRound As Integer, dtResult As DataTable, objRoundListItem As CRoundListItem
        Dim drView As DataRowView, nPosition2 As Integer
        Dim nZones As Integer, dtReturnStart As DataTable, nNumberOfGroups As Integer
        Dim dtResultExtra As DataTable
        Dim nCount As Integer, nNumberOfTeams As Integer, nCurrent As Integer
        Dim nPosForStart As Integer, nIn As Integer

        aobjKeys = New Object() {0, 0}

        ' Each character of szCollegeDistribution becomes a team position: its character code
        ' minus 64, so "A" maps to 1 and "B" to 2. The string needs at least objTeamGroup.Size
        ' characters.
        For nIndex = 1 To objTeamGroup.Size
            nPosition(nIndex - 1) = (Asc(Mid(szCollegeDistribution, nIndex, 1)) - 64)
        Next
        ' Zones per team are the team size divided by the players per zone; six-player teams with
        ' two per zone give three zones. nNumberOfGroups is the number of teams per group row,
        ' which matches the team size the callers pass to CreateGroups.
        nZones = objTeamGroup.Size \ nCollegeSize

        nNumberOfGroups = nSize \ nCollegeSize

        ' The output table copies the team grouping's columns and adds Position columns up to
        ' nSize for player IDs.
        dtReturnStart = dtTeams.Clone
        For nCurrent = 1 To nSize
            If Not (dtReturnStart.Columns.Contains(gc_szGroupingPosition & nCurrent.ToString)) Then
                dtReturnStart.Columns.Add(New DataColumn(gc_szGroupingPosition & nCurrent.ToString, GetType(Integer)))
            End If
        Next

        dtReturnStart.Rows.Clear()

        szSQL = "SELECT TeamID, [Position], TournamentPlayerID " & " FROM dbo.TeamMemberList(0, " & objTeamGroup.ID & ")"
        dtResult = TPPDatabase.PopulateDataTable(szSQL)
        Select Case nCollegeSeed
            Case TPPPairingCollegeSeed.PlayerSeed

            Case TPPPairingCollegeSeed.Gross, TPPPairingCollegeSeed.Net
                dtResultExtra = GetScoringResultsDataTable(objRoundList, nMethod, nScoreType, nTieBreak, objTieBreakRanges, Nothing, 0, 0, False, -1, -1)

                For Each objRoundListItem In objRoundList
                    If nCurrentRound < objRoundListItem.Round.Round Then nCurrentRound = objRoundListItem.Round.Round
                Next

                nIndex = 0
                ' Only rows from the highest round in the list are kept, so each player has a
                ' single standing.
                While nIndex < dtResultExtra.Rows.Count
                    If Convert.ToInt32(dtResultExtra.Rows(nIndex)("Round")) = nCurrentRound Then
                        nIndex += 1
                    Else
                        dtResultExtra.Rows.RemoveAt(nIndex)
                    End If
                End While

                nIndex = 0
                ' Every score column except player, rank, team and round is dropped, so the join
                ' below brings in little beyond the rank.
                While nIndex < dtResultExtra.Columns.Count
                    dcColumn = dtResultExtra.Columns(nIndex)
                    Select Case dcColumn.ColumnName.ToUpper
                        Case "TOURNAMENTPLAYERID", "SUBTOTALRANKNUMERIC", "TEAMID", "ROUND" : nIndex += 1
                        Case Else : dtResultExtra.Columns.RemoveAt(nIndex)
                    End Select
                End While

                dtResult = GARMEREX.Infrastructure.ADO.DataTableFunctions.JoinDataTablesNTo1(dtResult, dtResultExtra, _
                                                                                         dtResult.Columns("TournamentPlayerID"), _
                                                                                         dtResultExtra.Columns("TournamentPlayerID"), _
                                                                                         GARMEREX.Infrastructure.ADO.DataTableFunctions.JoinDataTablesType.InnerJoin, False, False)

                dv = New DataView(dtResult)
                dv.Sort = "TeamID ASC, SubTotalRankNumeric ASC"

                ' With the view sorted by team and rank, positions restart at 1 for each team and
                ' rise with rank, so the player with the lowest SubTotalRankNumeric in each team
                ' gets Position 1.
                For Each drView In dv
                    If nPosition2 <> CInt(drView("TeamID")) Then
                        nPosition2 = CInt(drView("TeamID"))
                        nResultPosition = 1
                    End If
                    drView.Row(gc_szGroupingPosition) = nResultPosition
                    nResultPosition += 1
                Next
        End Select

        ' The key on team and position lets the zone loop fetch a team's player for a given slot
        ' with Rows.Find.
        adcPosition(0) = dtResult.Columns("TeamID")
        adcPosition(1) = dtResult.Columns(gc_szGroupingPosition)

        dtResult.PrimaryKey = adcPosition

        nNumberOfTeams = 1
        For Each drTeam In dtTeams.Rows
            For nCount = 1 To nZones Step 1
                ' Zone n covers distribution entries (n − 1) × nCollegeSize + 1 through n ×
                ' nCollegeSize; for example, zone 2 with two per zone uses entries 3 and 4.
                nPosForStart = ((nCount - 1) * nCollegeSize) + 1

                drResultZone = dtReturnStart.NewRow
                For Each dcColumn In dtReturnStart.Columns
                    If Not (dcColumn.ColumnName.StartsWith(gc_szGroupingPosition)) Then
                        drResultZone(dcColumn.ColumnName) = drTeam(dcColumn.ColumnName)
                    End If
                Next

                ' GroupNumber counts 1, 2, 3 and so on across all zone rows, so each zone row
                ' becomes a group of its own.
                drResultZone(gc_szGroupingGroupNumber) = nNumberOfTeams
                nNumberOfTeams += 1
                nResultPosition = 0
                ' Seats are filled team by team, team 1's zone players first, then team 2's. Three
                ' teams with two zone players each fill Position1 through Position6.
                For nIn = 1 To nNumberOfGroups Step 1
                    For nIndex = nPosForStart To nPosForStart + nCollegeSize - 1 Step 1
                        ' When a team cell is empty or no player matches, the failed lookup is
                        ' swallowed and that seat stays empty. nResultPosition has already
                        ' advanced, so later seats keep their places.
                        Try
                            nResultPosition = (nResultPosition + 1)
                            aobjKeys(0) = drTeam(gc_szGroupingPosition & nIn.ToString)
                            aobjKeys(1) = nPosition(nIndex - 1)
                            drResult = dtResult.Rows.Find(aobjKeys)
                            drResultZone(gc_szGroupingPosition & nResultPosition.ToString) = drResult("TournamentPlayerID")
                        Catch ex As Exception
                        End Try
                    Next
                Next
                dtReturnStart.Rows.Add(drResultZone)
            Next
        Next

        Return dtReturnStart
    End Function

#Region "Generating Pairings"
    ''' <summary>
    ''' Turns the group rows for one wave into CPairingGroup objects with tees and times. The rows
    ''' are copied, reversed when the wave says so, and laid out by start tee. A single-tee start
    ''' uses one tee. A split start on 18 holes uses two tees, with the wave method choosing which
    ''' groups go where. A shotgun start spreads groups over holes read from the database. nGroup is
    ''' the number to continue from, and the function returns the last number used.
    ''' </summary>
    Private Function BuildPairingGroups(ByVal drGroup() As DataRow, ByVal objWave As CPairingWave, ByVal nSize As Integer, _
                                        ByVal nFlightGroupMethod As TPPPairingFlight, _
                                        ByVal objTournamentRound As CTournamentRound, ByVal objTournamentCourse As CTournamentCourse, _
                                        Optional ByVal nGroup As Integer = 0, Optional ByVal nSide As TPPSide = Nothing, _
                                        Optional ByVal bEmpty As Boolean = False, Optional ByVal nPctStart As Integer = -1, Optional ByVal nPctRange As Integer = -1) As Integer
        Dim nLast As Integer, nLoop As Integer, nLow As Integer, nHigh As Integer, nMiddle As Integer, nIndex As Integer
        Dim ndtInterval As DateTime, dt9Hole As DataTable, drNine As DataRow, nOffset As Integer
        Dim cPairingGroups As CPairingGroups
        Dim arrdrThisGroup(0) As DataRow, arrdrSubGroup() As DataRow, szSubTee As String

        Try
            ndtInterval = objWave.StartTime

            Dim stSQL As New System.Text.StringBuilder
            cPairingGroups = objWave.Groups()

            ' DataTable.Select returns zero-based arrays, so for reversal, mirroring the index as
            ' GetUpperBound − nLoop turns the copy around.
            ReDim arrdrSubGroup(drGroup.GetUpperBound(0))
            ReDim arrdrThisGroup(0)

            With objWave
                nIndex = drGroup.GetLowerBound(0)
                nMiddle = (drGroup.GetUpperBound(0) + drGroup.GetLowerBound(0)) \ 2
                'Checks to see if need to reverse the order
                For nLoop = drGroup.GetLowerBound(0) To drGroup.GetUpperBound(0)
                    If .Reverse Then
                        arrdrSubGroup(drGroup.GetUpperBound(0) - nLoop) = drGroup(nLoop)
                    Else
                        arrdrSubGroup(nLoop) = drGroup(nLoop)
                    End If
                Next

                Select Case .StartTee
                    ' A single-tee start puts a front-nine side on tee 1 and a back-nine side on
                    ' 10, while an 18-hole round uses the wave's own tee. All groups follow in
                    ' order from one start time.
                    Case TPPPairingWaveTee.Tee1, TPPPairingWaveTee.Tee10
                        Select Case nSide
                            Case TPPSide.Front : nOffset = 1
                            Case TPPSide.Back : nOffset = 10
                            Case TPPSide.Side18
                                If .StartTee = TPPPairingWaveTee.Tee1 Then nOffset = 1 Else nOffset = 10
                        End Select
                        CreatePairingGroups(arrdrSubGroup, cPairingGroups, drGroup.GetLowerBound(0), drGroup.GetUpperBound(0), 1, ndtInterval, nOffset, szSubTee, .Interval1, .Interval2, .StartersTime, nSize, nFlightGroupMethod, bEmpty, nPctStart, nPctRange, nGroup)
                    Case TPPPairingWaveTee.Tee10_1, TPPPairingWaveTee.Tee1_10
                        Select Case nSide
                            Case TPPSide.Front, TPPSide.Back
                                If .StartTee = TPPPairingWaveTee.Tee1_10 Then nOffset = 1 Else nOffset = 10
                                CreatePairingGroups(arrdrSubGroup, cPairingGroups, drGroup.GetLowerBound(0), drGroup.GetUpperBound(0), 1, ndtInterval, nOffset, szSubTee, .Interval1, .Interval2, .StartersTime, nSize, nFlightGroupMethod, bEmpty, nPctStart, nPctRange, nGroup)
                            ' Both tees start from the wave's StartTime, because ndtInterval is
                            ' passed by value and never advanced here, so the two tees keep
                            ' parallel tee sheets.
                            Case TPPSide.Side18
                                Dim nFirstStartTee As Integer
                                Dim nSecondStartTee As Integer
                                ' Progress is split roughly in half between the two calls. With
                                ' start 50 and range 45, the first tee reports from 50 to 72, and
                                ' the second starts at 73 with a range of 22.
                                Dim nRangeAllocatedForFirstPair As Integer = nPctRange \ 2
                                Dim nFirstStartingPercentFlight As Integer
                                Dim nSecondStartingPercentFlight As Integer
                                If .StartTee = TPPPairingWaveTee.Tee1_10 Then nFirstStartTee = 1 Else nFirstStartTee = 10
                                If nFirstStartTee = 10 Then nSecondStartTee = 1 Else nSecondStartTee = 10
                                nFirstStartingPercentFlight = nPctStart + nRangeAllocatedForFirstPair + 1
                                nSecondStartingPercentFlight = nPctStart + nPctRange - nFirstStartingPercentFlight
                                Select Case .Method
                                    ' Alternate sends groups 0, 2, 4 and so on to the first tee,
                                    ' and 1, 3, 5 and so on to the second.
                                    Case TPPPairingWaveMethod.Alternate
                                        CreatePairingGroups(arrdrSubGroup, cPairingGroups, drGroup.GetLowerBound(0), drGroup.GetUpperBound(0), 2, ndtInterval, nFirstStartTee, szSubTee, .Interval1, .Interval2, .StartersTime, nSize, nFlightGroupMethod, bEmpty, nPctStart, nRangeAllocatedForFirstPair, nGroup)
                                        CreatePairingGroups(arrdrSubGroup, cPairingGroups, drGroup.GetLowerBound(0) + 1, drGroup.GetUpperBound(0), 2, ndtInterval, nSecondStartTee, szSubTee, .Interval1, .Interval2, .StartersTime, nSize, nFlightGroupMethod, bEmpty, nFirstStartingPercentFlight, nSecondStartingPercentFlight, nGroup)

                                    ' nMiddle is the midpoint, 2 for groups 0 to 5. High starts
                                    ' the upper half (3 to 5) on the first tee and the lower half
                                    ' (0 to 2) on the second.
                                    Case TPPPairingWaveMethod.High
                                        CreatePairingGroups(arrdrSubGroup, cPairingGroups, nMiddle + 1, drGroup.GetUpperBound(0), 1, ndtInterval, nFirstStartTee, szSubTee, .Interval1, .Interval2, .StartersTime, nSize, nFlightGroupMethod, bEmpty, nPctStart, nRangeAllocatedForFirstPair, nGroup)
                                        CreatePairingGroups(arrdrSubGroup, cPairingGroups, drGroup.GetLowerBound(0), nMiddle, 1, ndtInterval, nSecondStartTee, szSubTee, .Interval1, .Interval2, .StartersTime, nSize, nFlightGroupMethod, bEmpty, nFirstStartingPercentFlight, nSecondStartingPercentFlight, nGroup)

                                    ' Low is the reverse of High: the lower half (0 to 2 in the
                                    ' example) goes to the first tee.
                                    Case TPPPairingWaveMethod.Low
                                        CreatePairingGroups(arrdrSubGroup, cPairingGroups, drGroup.GetLowerBound(0), nMiddle, 1, ndtInterval, nFirstStartTee, szSubTee, .Interval1, .Interval2, .StartersTime, nSize, nFlightGroupMethod, bEmpty, nPctStart, nRangeAllocatedForFirstPair, nGroup)
                                        CreatePairingGroups(arrdrSubGroup, cPairingGroups, nMiddle + 1, drGroup.GetUpperBound(0), 1, ndtInterval, nSecondStartTee, szSubTee, .Interval1, .Interval2, .StartersTime, nSize, nFlightGroupMethod, bEmpty, nFirstStartingPercentFlight, nSecondStartingPercentFlight, nGroup)

                                    ' N runs both halves backwards: 2, 1, 0 on the first tee and
                                    ' 5, 4, 3 on the second.
                                    Case TPPPairingWaveMethod.N
                                        CreatePairingGroups(arrdrSubGroup, cPairingGroups, nMiddle, drGroup.GetLowerBound(0), -1, ndtInterval, nFirstStartTee, szSubTee, .Interval1, .Interval2, .StartersTime, nSize, nFlightGroupMethod, bEmpty, nPctStart, nRangeAllocatedForFirstPair, nGroup)
                                        CreatePairingGroups(arrdrSubGroup, cPairingGroups, drGroup.GetUpperBound(0), nMiddle + 1, -1, ndtInterval, nSecondStartTee, szSubTee, .Interval1, .Interval2, .StartersTime, nSize, nFlightGroupMethod, bEmpty, nFirstStartingPercentFlight, nSecondStartingPercentFlight, nGroup)

                                    ' U runs the lower half backwards on the first tee (2, 1, 0)
                                    ' and the upper half forwards on the second (3, 4, 5).
                                    Case TPPPairingWaveMethod.U
                                        CreatePairingGroups(arrdrSubGroup, cPairingGroups, nMiddle, drGroup.GetLowerBound(0), -1, ndtInterval, nFirstStartTee, szSubTee, .Interval1, .Interval2, .StartersTime, nSize, nFlightGroupMethod, bEmpty, nPctStart, nRangeAllocatedForFirstPair, nGroup)
                                        CreatePairingGroups(arrdrSubGroup, cPairingGroups, nMiddle + 1, drGroup.GetUpperBound(0), 1, ndtInterval, nSecondStartTee, szSubTee, .Interval1, .Interval2, .StartersTime, nSize, nFlightGroupMethod, bEmpty, nFirstStartingPercentFlight, nSecondStartingPercentFlight, nGroup)

                                End Select


                        End Select
                    ' In a shotgun start every group starts at the wave's start time on its own
                    ' hole. The intervals passed below are 0, and each call places a single group,
                    ' so the time never advances.
                    Case TPPPairingWaveTee.Shotgun
                        Select Case nSide
                            Case TPPSide.Front
                                nOffset = 1
                                nHigh = 9
                                nLast = 9
                            Case TPPSide.Back
                                nOffset = 10
                                nHigh = 9
                                nLast = 18
                            Case TPPSide.Side18
                                nHigh = 18
                                If .StartTee = TPPPairingWaveTee.Shotgun Then nOffset = 1 Else nOffset = 10
                        End Select
                        Dim bUseA As Boolean
                        With objTournamentCourse.Tournament
                            bUseA = .ShotgunUseA
                        End With

                        ' The total group count is passed to the hole function. Its rows, ordered
                        ' by Priority then Hole, say how many groups each hole takes in its Groups
                        ' column.
                        Dim intTotalNumberOfGroups As Integer = drGroup.GetUpperBound(0) - drGroup.GetLowerBound(0) + 1
                        With stSQL
                            .Append("SELECT Hole, DoubleOrder, Priority, Groups")
                            .Append("  FROM dbo.GroupingShotgunHoles(")
                            .Append(objTournamentCourse.ID)
                            .Append(",")
                            .Append(nOffset)
                            .Append(",")
                            If nSide = TPPSide.Side18 Then
                                .Append("0")
                            Else
                                .Append("1")
                            End If
                            .Append(",")
                            .Append(objWave.ID)
                            .Append(",")
                            .Append(intTotalNumberOfGroups)
                            .Append(")")
                            .Append(" ORDER BY Priority, Hole")
                        End With
                        dt9Hole = GARMEREX.TPP.Infrastructure.TPPDatabase.PopulateDataTable(stSQL.ToString)
                        stSQL = Nothing
                        For Each drNine In dt9Hole.Rows
                            nOffset = CInt(drNine("Hole"))
                            For nLoop = 1 To CInt(drNine("Groups"))
                                ' Groups sharing a hole get sub-tee labels. With ShotgunUseA they
                                ' are labelled A, B, C and so on; otherwise the first has no label
                                ' and the rest are A, B and so on. Chr(64 + n) gives the nth
                                ' capital letter.
                                If nLoop = 1 And (Not bUseA) Then
                                    nLow = 0
                                    szSubTee = Nothing
                                ElseIf bUseA Then 'Shotgun TPPs will go from group A to B,...
                                    nLow = nLoop
                                Else 'Else go from group A-1 to B-1,...
                                    nLow = nLoop - 1
                                End If
                                If nLow > 0 Then
                                    nLow = nLow + 64
                                    szSubTee = Chr(nLow)
                                    ' Labels past Z become two letters. The 27th gives 91 − 90 − 1
                                    ' = 0 and so "AA", the 28th gives "AB", and the 53rd gives
                                    ' "BA".
                                    If nLow > 90 Then nLow = nLow - 90 - 1 : szSubTee = Chr((nLow \ 26) + 65) & Chr(65 + (nLow Mod 26))
                                End If
                                ' Each group row is passed alone as a one-element array so it gets
                                ' this hole and label. nIndex walks the rows in order, and both
                                ' loops stop once every row is placed; holes with spare capacity
                                ' get no more groups.
                                arrdrThisGroup(0) = arrdrSubGroup(nIndex)
                                CreatePairingGroups(arrdrThisGroup, cPairingGroups, 0, 0, 1, ndtInterval, nOffset, szSubTee, 0, 0, 0, nSize, nFlightGroupMethod, bEmpty, nPctStart, nPctRange, nGroup)
                                nIndex = nIndex + 1
                                If nIndex > arrdrSubGroup.GetUpperBound(0) Then Exit For
                            Next
                            If nIndex > arrdrSubGroup.GetUpperBound(0) Then Exit For
                        Next
                End Select
            End With

            BuildPairingGroups = nGroup
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Adds one CPairingGroup for each row from nStart to nEnd in steps of nStep, which may be
    ''' negative, using the given tee and sub-tee. Group numbers continue from the ByRef nGroup, so
    ''' consecutive calls number groups without gaps. The first group in a call gets dtTime, and
    ''' each later group gets a time advanced by GetTeeTime. Members come from the row's Position1
    ''' to PositionN cells; empty cells, or bEmpty, give 0.
    ''' </summary>
    Private Sub CreatePairingGroups(ByVal drGroup() As DataRow, ByVal objGroups As CPairingGroups, ByVal nStart As Integer, ByVal nEnd As Integer, _
                                    ByVal nStep As Integer, ByVal dtTime As DateTime, ByVal nTee As Integer, _
                                    ByVal szSubTee As String, ByVal nInterval1 As Integer, ByVal nInterval2 As Integer, _
                                    ByVal nStarterGroup As Integer, ByVal nSize As Integer, _
                                    ByVal nFlightGroupMethod As TPPPairingFlight, ByVal bEmpty As Boolean, _
                                    ByVal nPctStart As Integer, ByVal nPctRange As Integer, _
                                    Optional ByRef nGroup As Integer = 0)
        Dim nPosition As Integer, nStartGroups As Integer, nFlightID As Integer, nTotalGroups As Integer
        Dim drEntry As DataRow
        Dim oPG As CPairingGroup, adblMembers() As Integer, nIndex As Integer, nLoop As Integer

        Try
            nStartGroups = nGroup

            ReDim adblMembers(nSize - 1)
            ' The number of rows visited, used for progress. For example, 0 to 5 in steps of 2
            ' gives 3 (rows 0, 2 and 4), and 2 down to 0 in steps of −1 also gives 3.
            nTotalGroups = (nEnd - nStart) \ nStep + 1

            For nLoop = nStart To nEnd Step nStep
                ' The time advances before every group except the first of this call. nPosition
                ' still holds the count of groups already placed, which GetTeeTime uses to pick
                ' the interval.
                If nGroup > nStartGroups Then
                    dtTime = GetTeeTime(dtTime, nPosition, nInterval1, nInterval2, nStarterGroup)
                End If
                nGroup = nGroup + 1
                nPosition = nPosition + 1
                drEntry = drGroup(nLoop)
                If nFlightGroupMethod = TPPPairingFlight.Individually Then
                    nFlightID = CInt(drEntry(gc_szGroupingFlightID))
                Else
                    nFlightID = 0
                End If

                ' The 36-hole time starts at DateTime zero; CreatePairings sets Time36 later for
                ' the match rounds that qualify.
                oPG = objGroups.Add(nTee, nGroup, dtTime, szSubTee, New DateTime(0))

                ' The array is cleared for each group, so cells left empty in this row give 0
                ' rather than a member from the previous row.
                For nIndex = 1 To nSize
                    adblMembers(nIndex - 1) = 0
                Next
                If Not bEmpty Then
                    For nIndex = 1 To nSize
                        If Not IsDBNull(drEntry(gc_szGroupingPosition & nIndex.ToString)) Then
                            adblMembers(nIndex - 1) = Convert.ToInt32(drEntry(gc_szGroupingPosition & nIndex.ToString))
                        End If
                    Next
                End If
                oPG.SetAllMembers(adblMembers)

                Dim nFinalCount As Integer = (nLoop - nStart) \ nStep + 1
                m_objProgress.Changed(Nothing, nPctStart + Convert.ToInt32((nPctRange * nFinalCount) / nTotalGroups))
            Next
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the tee time that follows the group at 1-based nPosition. Odd positions add
    ''' nInterval1 and even ones nInterval2, and with a starter group size every nStarterGroup-th
    ''' position adds both. Example: intervals 8 and 9 with a starter group of 4 give gaps of 8, 9,
    ''' 8 and 17 after groups 1 to 4.
    ''' </summary>
    Private Function GetTeeTime(ByVal dtLast As DateTime, ByVal nPosition As Integer, ByVal nInterval1 As Integer, ByVal nInterval2 As Integer, ByVal nStarterGroup As Integer) As DateTime
        Dim nInterval As Integer

        Try
            If nPosition Mod 2 = 1 Then
                nInterval = nInterval1
            Else
                nInterval = nInterval2
            End If
            ' Zero means no starter gaps, and checking it first keeps Mod from dividing by zero.
            If nStarterGroup = 0 Then
                Return DateAdd(DateInterval.Minute, nInterval, dtLast)
            Else
                If (nPosition Mod nStarterGroup = 0) Then
                    Return DateAdd(DateInterval.Minute, (nInterval1 + nInterval2), dtLast)
                Else
                    Return DateAdd(DateInterval.Minute, nInterval, dtLast)
                End If
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Returns how many groups a pairing would produce without creating them, reporting progress
    ''' while it runs. Match pairings count rows of the match-play table, or only the rows for one
    ''' side. Other types run CreateGroups with even groups and small groups first, then apply zone
    ''' reshaping when the method is Zone. objTournamentRound must be given, because its round
    ''' length is read first.
    ''' </summary>
    Public Function GetPairingGroupCount(ByVal objTournament As CTournament, ByVal nType As TPPPairingTypes, ByVal nSide As TPPSide, _
                                         ByVal nSize As Integer, ByVal objTournamentRound As CTournamentRound, ByVal objTournamentCourse As CTournamentCourse, _
                                         ByVal nMethod As TPPPairingMethod, ByVal objTeamGroup As CTeamGroup, _
                                         ByVal nFlightGroupMethod As TPPPairingFlight, ByVal objFlightGroup As CFlightGroup, _
                                         ByVal objMatchGroupRounds As CGHINIDArrayList, ByVal objFlightList As CGHINIDArrayList, _
                                         ByVal szCollegeDistribution As String, ByVal nCollegeSize As Integer) As Integer
        Dim b9Hole As Boolean, bTeams As Boolean, dtGroups As DataTable, nResult As Integer
        Dim bZone As Boolean
        Dim nTeamSize As Integer
        Dim adrGroups() As DataRow
        Dim dtZone As DataTable

        Try
            b9Hole = (objTournamentRound.RoundLength = TPPRoundLengths.Holes9)
            bTeams = (nType = TPPPairingTypes.Teams)

            ProgressObjectStart(objTournament.TPPEngine, "Get Group Count")

            ' The match count uses assigned order; a single side counts only rows whose Side
            ' equals that side's numeric value.
            If nType = TPPPairingTypes.Match Then
                dtGroups = CreateMatchPlayDataTable(objMatchGroupRounds, TPPPairingSort.Ascending, True, nSize, True, TPPPairingMatchTBD.AssignedOrder)
                Select Case nSide
                    Case TPPSide.Side18 : nResult = dtGroups.Rows.Count
                    Case Else
                        adrGroups = dtGroups.Select(String.Format("Side = {0}", System.Convert.ToInt32(nSide)))
                        nResult = adrGroups.Length
                End Select
            Else
                If nMethod = TPPPairingMethod.Zone Then
                    bZone = True
                    bTeams = True
                    nMethod = TPPPairingMethod.EntryNumber
                End If

                Select Case nMethod
                    ' ABCD, gross and net pairings are counted as entry-number grouping, which
                    ' sizes the groups without needing scores or band ranking.
                    Case TPPPairingMethod.ABCD, TPPPairingMethod.Gross, TPPPairingMethod.Net : nMethod = TPPPairingMethod.EntryNumber
                End Select

                ' Zone grouping first groups teams, nSize \ nCollegeSize of them per row; eight
                ' seats with two per zone gives four teams per group.
                If bZone Then
                    nTeamSize = nSize \ nCollegeSize
                Else
                    nTeamSize = nSize
                End If

                ' Progress for the grouping runs from 0 to 90, matching the final jump to 100.
                dtGroups = CreateGroups(bTeams, TPPGroupingMethods.Pairing, objTournament.ID, nTeamSize, _
                                        ToGroupingType(nMethod), TPPGroupingTypes.EntryNumber, True, True, False, False, False, _
                                        0, Nothing, TPPPairingSort.Ascending, objTeamGroup, objTournamentRound, objTournamentCourse, _
                                        Nothing, nFlightGroupMethod, objFlightGroup, objFlightList, Nothing, Nothing, b9Hole, nSide, Nothing, False, 0, 90)

                ' Zone reshaping turns each team-group row into one row per zone, so the count
                ' reflects zone rows.
                If bZone Then
                    dtZone = CreateDataTableZone(dtGroups, nSize, TPPPairingCollegeSeed.PlayerSeed, _
                                                 szCollegeDistribution, nCollegeSize, objTeamGroup, Nothing, TPPGroupingTypes.EntryNumber, Nothing, Nothing, Nothing)

                    dtGroups.Dispose()
                    dtGroups = dtZone
                End If

                nResult = dtGroups.Rows.Count
            End If

            m_objProgress.Changed(Nothing, 100)
            Return nResult
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        Finally
            ProgressObjectClose()
        End Try
    End Function
    ''' <summary>
    ''' Generates tee-time groups for one pairing. It builds one row per group, from match play or
    ''' from CreateGroups with zone reshaping for college events, and clears every wave's groups. It
    ''' hands consecutive group numbers to the waves by each wave's GroupCount and creates the
    ''' groups with BuildPairingGroups. For qualifying match rounds it then sets the 36-hole time.
    ''' Nine-hole rounds keep only the first wave and place front-side groups before back-side ones.
    ''' </summary>
    Public Sub CreatePairings(ByVal objPairing As CPairing, ByVal bTeams As Boolean, ByVal nSize As Integer, ByVal objTournamentRound As CTournamentRound, ByVal objTournamentCourse As CTournamentCourse, _
                                  ByVal nMethod As TPPPairingMethod, ByVal nSubMethod As TPPPairingMethod, ByVal bSmallOnTop As Boolean, ByVal nABCDRandomization As Integer, _
                                  ByVal objTeamGroup As CTeamGroup, ByVal nScoreType As TPPScoreType, ByVal nTieBreakMethod As TPPTieBreakMethod, _
                                  ByVal objRoundList As CPairingRounds, _
                                  ByVal nFlightGroupMethod As TPPPairingFlight, ByVal objFlightGroup As CFlightGroup, _
                                  ByVal objMatchGroupRounds As CGHINIDArrayList, ByVal objFlightList As CGHINIDArrayList, _
                                  ByVal nSort As TPPPairingSort, ByVal szCollegeDistribution As String, ByVal nCollegeSeed As TPPPairingCollegeSeed, _
                                  ByVal nCollegeSize As Integer, _
            Optional ByVal bEmpty As Boolean = False)
        Dim bZone As Boolean, bOnlyOn6 As Boolean
        Dim objWaves As CPairingWaves
        Dim objWave As CPairingWave
        Dim dtCombined As DataTable, adrGroup() As DataRow
        Dim nMembers As Integer, nGroupCount As Integer, nGroup As Integer
        Dim nCurrent As Integer, nExist As Integer, nFinished As Integer
        Dim nWaveGroup As Integer

        Dim nMatchGroupRoundID As Integer, oMatchGroup As CMatchGroups, nMatchID As Integer, oMatchGroupRound As CMatchGroupRound
        Dim objCurrentGroup As CPairingGroup, objCurrentWave As CPairingWave, objCurrentGroups As CPairingGroups, objCheckGroup As CPairingGroup
        Dim tsDifference As TimeSpan, dtMatch36 As DateTime, nMinutes As Double
        Dim nTeamSize As Integer
        Dim dtZone As DataTable

        Try
            objWaves = objPairing.Waves
            ProgressObjectStart(objPairing.Tournament.TPPEngine, "Creating Pairings")

            ' Waves after the first are removed from the pairing's wave collection, not just
            ' skipped.
            If objTournamentRound.RoundLength = TPPRoundLengths.Holes9 Then
                bOnlyOn6 = True
                If objWaves.Count > 1 Then
                    While objWaves.Count <> 1
                        objWaves.RemoveAt(objWaves.Count - 1)
                    End While
                End If
            Else
                bOnlyOn6 = False
            End If

            If objPairing.Type = TPPPairingTypes.Match Then
                dtCombined = CreateMatchPlayDataTable(objMatchGroupRounds, nSort, True, nSize, bSmallOnTop, objPairing.MatchTBD)
            Else
                ' For zone pairings the sub-method becomes the team ranking, entry order becomes
                ' the sub-ranking, and teams are grouped.
                If nMethod = TPPPairingMethod.Zone Then
                    bZone = True
                    bTeams = True
                    nMethod = nSubMethod
                    nSubMethod = TPPPairingMethod.EntryNumber
                End If

                If bZone Then
                    nTeamSize = nSize \ nCollegeSize
                Else
                    nTeamSize = nSize
                End If

                ' Grouping uses even groups and Side18. For nine-hole rounds, bOnlyOn6 makes
                ' CreateGroups build separate front and back slices. Progress runs from 0 to 45.
                dtCombined = CreateGroups(bTeams, TPPGroupingMethods.Pairing, objPairing.Tournament.ID, nTeamSize, _
                                          ToGroupingType(nMethod), ToGroupingType(nSubMethod), bSmallOnTop, _
                                          True, False, False, False, nABCDRandomization, objPairing.TieBreakRanges, nSort, _
                                          objTeamGroup, objTournamentRound, objTournamentCourse, objRoundList, nFlightGroupMethod, _
                                          objFlightGroup, objFlightList, nScoreType, nTieBreakMethod, bOnlyOn6, TPPSide.Side18, Nothing, False, 0, 45)
            End If

            m_objProgress.Changed(Nothing, 45)
            ' Existing groups in every wave are cleared before the new ones are added.
            For Each objWave In objWaves
                objWave.Groups.Clear()
            Next
            If bZone Then 'Transform DataTable to create pairings for college event
                dtZone = CreateDataTableZone(dtCombined, nSize, nCollegeSeed, szCollegeDistribution, nCollegeSize, _
                                             objTeamGroup, objRoundList, ToGroupingType(nSubMethod), nScoreType, nTieBreakMethod, objPairing.TieBreakRanges)
                dtCombined.Dispose()
                dtCombined = dtZone
            End If
            m_objProgress.Changed(Nothing, 50)

            nMembers = objWaves.Count
            nGroupCount = dtCombined.Rows.Count
            If bOnlyOn6 Then
                ' This relies on objWave still referring to the wave from the clearing loop above,
                ' which after the trim is the only one. Back-side groups continue numbering from
                ' the last front-side group returned by the first call.
                adrGroup = dtCombined.Select(" Side = " & TPPSide.Front)
                nWaveGroup = BuildPairingGroups(adrGroup, objWave, nSize, nFlightGroupMethod, objTournamentRound, objTournamentCourse, nGroup, TPPSide.Front, bEmpty, 50, 22)
                m_objProgress.Changed(Nothing, 72)
                adrGroup = dtCombined.Select(" Side = " & TPPSide.Back)
                BuildPairingGroups(adrGroup, objWave, nSize, nFlightGroupMethod, objTournamentRound, objTournamentCourse, nWaveGroup, TPPSide.Back, bEmpty, 72, 23)
                m_objProgress.Changed(Nothing, 95)
            Else
                For Each objWave In objWaves
                    nGroup += 1
                    nCurrent = nExist + 1
                    ' Waves take consecutive GroupNumber ranges sized by their GroupCount, and the
                    ' last wave takes all remaining rows. Example: two waves of 8 over 20 rows get
                    ' groups 1 to 8 and 9 to 20. A wave whose range holds no rows gets no groups.
                    If nGroup <> nMembers Then
                        nExist = nCurrent + objWave.GroupCount - 1
                    Else
                        nExist = nGroupCount
                    End If
                    adrGroup = dtCombined.Select(" GroupNumber >= " & nCurrent & " AND GroupNumber <= " & nExist)

                    ' Each wave gets an equal slice of the 50 to 95 percent band, and nCurrent is
                    ' reused for the slice's length. With two waves, the slices run from 50 to 72
                    ' and from 72 to 95.
                    nFinished = 50 + System.Convert.ToInt32(45 * (nGroup - 1) / objWaves.Count)
                    nCurrent = 50 + System.Convert.ToInt32(45 * (nGroup) / objWaves.Count)
                    nCurrent = nCurrent - nFinished
                    If adrGroup.Length > 0 Then
                        BuildPairingGroups(adrGroup, objWave, nSize, nFlightGroupMethod, objTournamentRound, objTournamentCourse, _
                                           Nothing, Nothing, bEmpty, nFinished, nCurrent)
                    End If
                    m_objProgress.Changed(Nothing, 50 + System.Convert.ToInt32(45 * (nGroup / objWaves.Count)))
                Next
            End If
            m_objProgress.Changed(Nothing, 95)

            If objPairing.Type = TPPPairingTypes.Match Then
                oMatchGroup = objPairing.Tournament.MatchGroups

                For Each nMatchGroupRoundID In objMatchGroupRounds
                    oMatchGroupRound = FindMatchGroupRound(oMatchGroup, nMatchGroupRoundID)
                    With oMatchGroupRound
                        If .MatchGroup.Final36 Then
                            ' Only rounds of Final36 match groups where 2 raised to the round
                            ' number equals the match size qualify; for example, round 3 of a
                            ' match size of 8. The group holding the round's first match is found
                            ' by searching the waves' groups for a member with that match ID.
                            If 2 ^ .Round = .MatchGroup.MatchSize Then
                                nMatchID = .Matches(0).MatchID
                                objCurrentGroup = Nothing
                                For Each objCurrentWave In objWaves
                                    objCurrentGroups = objCurrentWave.Groups
                                    For Each objCheckGroup In objCurrentGroups
                                        If objCheckGroup.Members.Find(nMatchID, TPPPairingGroupMembersFind.MemberID) IsNot Nothing Then
                                            objCurrentGroup = objCheckGroup
                                            Exit For
                                        End If
                                    Next
                                Next

                                If Not (objCurrentGroup Is Nothing) Then
                                    With objCurrentGroup
                                        objCurrentWave = .Wave

                                        dtMatch36 = objCurrentWave.StartTime36
                                        tsDifference = dtMatch36.Subtract(objCurrentWave.StartTime)
                                        nMinutes = Math.Abs(tsDifference.TotalMinutes)
                                        objCurrentWave = Nothing

                                        ' Time36 is the group's tee time plus the absolute gap
                                        ' between the wave's two start times. When StartTime36 is
                                        ' later, a group teeing off 20 minutes after StartTime
                                        ' gets a Time36 20 minutes after StartTime36.
                                        .Time36 = (.Time).AddMinutes(nMinutes)
                                        .Update()
                                    End With
                                End If
                            End If
                        End If
                    End With
                Next
            End If
            m_objProgress.Changed(Nothing, 100)
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        Finally
            ProgressObjectClose()
        End Try
    End Sub

#Region "Generating Teams"
    ''' <summary>
    ''' Returns n! for n of 2 or more, and 1 otherwise. Values from 13 up exceed the Integer range.
    ''' </summary>
    Private Function Factorial(ByVal nValue As Integer) As Integer
        Dim nResult As Integer, nLoop As Integer

        If nValue <= 1 Then Return 1
        nResult = 1
        For nLoop = 2 To nValue
            nResult *= nLoop
        Next

        Return nResult
    End Function
    ''' <summary>
    ''' Lists every way to choose nSize of the players numbered 1 to nUniverse, one combination per
    ''' row, in increasing order. Example: 4 and 2 give six rows: (1,2), (1,3), (1,4), (2,3), (2,4),
    ''' (3,4). The row count comes from n!/(k!(n−k)!), so nUniverse is bounded by what Factorial can
    ''' hold.
    ''' </summary>
    Private Function WheelCalculatePermutations(ByVal nUniverse As Integer, ByVal nSize As Integer) As Integer(,)
        Dim nCount As Integer, nResult(,) As Integer, nWinner() As Integer, nPosition As Integer

        nCount = (Factorial(nUniverse) \ (Factorial(nSize) * Factorial(nUniverse - nSize)))
        ReDim nResult(nCount - 1, nSize - 1)

        ReDim nWinner(nSize - 1)
        nPosition = 0
        WheelCalculatePermutationsHelp(nResult, nWinner, nUniverse, nSize, 0, 1, nPosition)

        Return nResult
    End Function
    ''' <summary>
    ''' A recursive fill: each level picks values above the previous level's, and the last level
    ''' copies the finished combination into row nPosition and advances it.
    ''' </summary>
    Private Sub WheelCalculatePermutationsHelp(ByRef nResult(,) As Integer, ByRef nWinner() As Integer, _
                                               ByVal nUniverse As Integer, ByVal nSize As Integer, ByVal nLevel As Integer, ByVal nStartValue As Integer, ByRef nPosition As Integer)
        Dim nLoop As Integer

        ' The upper bound leaves room for the later levels; for 4 choose 2, level 0 runs 1 to 3
        ' and level 1 runs up to 4.
        For nLoop = nStartValue To nUniverse - nSize + nLevel + 1
            nWinner(nLevel) = nLoop
            If nLevel < nSize - 1 Then
                WheelCalculatePermutationsHelp(nResult, nWinner, nUniverse, nSize, nLevel + 1, nLoop + 1, nPosition)
            Else
                For nIndex As Integer = 0 To nSize - 1
                    nResult(nPosition, nIndex) = nWinner(nIndex)
                Next
                nPosition += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reads rows from PairingGroupMemberPlayers for the tournament round and pivots them so each
    ''' Position value becomes a TournamentPlayerID column. The highest position number found is
    ''' returned through nMaxPlayers. The progress arguments are ByRef and lose a quarter of the
    ''' range twice: 0 and 100 become 25 and 75, then 44 and 56, and callers continue from those
    ''' values.
    ''' </summary>
    Private Function CreateTeamsWheelMemberGuestHelper(ByVal nTournamentID As Integer, ByVal objTournamentRound As CTournamentRound, _
                                                       ByRef nMaxPlayers As Integer, Optional ByRef nProgressPctStart As Integer = 0, _
                                                       Optional ByRef nProgressPctRange As Integer = 100) As DataTable
        Dim szSQL As New System.Text.StringBuilder
        Dim dtOriginal As DataTable, dtEmpty As DataTable, nIndex As Integer, adcUsed() As DataColumn, dcColumn As DataColumn
        Dim szColumn As String

        With szSQL
            .Append("SELECT *")
            .AppendFormat("  FROM PairingGroupMemberPlayers({0}, 0, {1}, 0)", _
                          nTournamentID, _
                          objTournamentRound.TournamentRoundID)
        End With
        dtOriginal = GARMEREX.TPP.Infrastructure.TPPDatabase.PopulateDataTable(szSQL.ToString)
        nProgressPctStart += Convert.ToInt32((nProgressPctRange * 0.25))
        nProgressPctRange -= Convert.ToInt32((nProgressPctRange * 0.25))
        m_objProgress.Changed(Nothing, nProgressPctStart)

        ' Every column except TournamentPlayerID and Position is passed to the pivot. The array
        ' holds exactly two fewer entries than the column count, so both of those columns must be
        ' present.
        ReDim adcUsed((dtOriginal.Columns.Count - 3))
        For Each dcColumn In dtOriginal.Columns
            szColumn = dcColumn.ColumnName.ToUpper()
            If szColumn <> "TOURNAMENTPLAYERID" AndAlso szColumn <> "POSITION" Then
                adcUsed(nIndex) = dcColumn
                nIndex += 1
            End If
        Next
        dtEmpty = GARMEREX.Infrastructure.ADO.DataTableFunctions.CreatePivotTable(dtOriginal, dtOriginal.Columns(gc_szGroupingPosition), adcUsed, dtOriginal.Columns("TournamentPlayerID"))

        'Get highest # of players per team
        nMaxPlayers = 0
        Dim nTest As Integer
        For Each dcColumn In dtEmpty.Columns
            If dcColumn.ColumnName.ToUpper.StartsWith("TOURNAMENTPLAYERID") Then
                ' The digits after the 18-character TOURNAMENTPLAYERID prefix are the position
                ' number, so TournamentPlayerID4 gives 4.
                nTest = Convert.ToInt32(dcColumn.ColumnName.Substring(18))
                If nTest > nMaxPlayers Then nMaxPlayers = nTest
            End If
        Next
        nProgressPctStart += Convert.ToInt32(nProgressPctRange * 0.25)
        nProgressPctRange -= Convert.ToInt32(nProgressPctRange * 0.25)
        m_objProgress.Changed(Nothing, nProgressPctStart)
        Return dtEmpty
    End Function

    ''' <summary>
    ''' Builds member-guest teams from the pivoted rows. Walking the positions in order, each member
    ''' becomes the current host, and every non-member after it is paired with that host as a new
    ''' two-player team, host in seat 1. Example: member, guest, guest in one row gives two teams
    ''' that share the member. Non-members before any member in a row get no team. Teams are
    ''' numbered across all rows and added to objTeams; the function returns Nothing.
    ''' </summary>
    Private Function CreateTeamsMemberGuest(ByRef objTeams As CTeams, ByVal objPlayers As CTournamentPlayers, ByVal nTournamentID As Integer, ByVal objTournamentRound As CTournamentRound, Optional ByVal nProgressPctStart As Integer = 0, Optional ByVal nProgressPctRange As Integer = 100) As DataView
        Dim dtEmpty As DataTable, nMaxPlayers As Integer, nTeamNumber As Integer
        Dim nTotal As Integer, nCurrent As Integer, nIndex As Integer, objPlayer1 As CTournamentPlayer
        Dim szColumn As String, objPlayer2 As CTournamentPlayer, objMembers As CTeamMembers
        Dim objTeam As CTeam, szTeamName As String, drMember As DataRow, nTournamentPlayerID As Integer

        dtEmpty = CreateTeamsWheelMemberGuestHelper(nTournamentID, objTournamentRound, nMaxPlayers, nProgressPctStart, nProgressPctRange)

        nTotal = dtEmpty.Rows.Count
        nCurrent = 0
        For Each drMember In dtEmpty.Rows
            objPlayer1 = Nothing
            For nIndex = 1 To nMaxPlayers
                szColumn = String.Format("TournamentPlayerID{0}", nIndex)
                If Not drMember.IsNull(szColumn) Then
                    nTournamentPlayerID = Convert.ToInt32(drMember(szColumn))
                    If nTournamentPlayerID > 0 Then
                        objPlayer2 = objPlayers.Find(nTournamentPlayerID, TPPTournamentPlayerFind.ID)
                        If objPlayer2.Player.Member Then
                            objPlayer1 = objPlayer2
                        Else
                            If Not (objPlayer1 Is Nothing) Then
                                nTeamNumber += 1
                                szTeamName = String.Format("Team {0}", nTeamNumber)
                                objTeam = objTeams.Add(szTeamName, 0, nTeamNumber, Nothing, False, Nothing, True)
                                objMembers = objTeam.Members
                                objMembers.Add(objPlayer1, 1, False)
                                objMembers.Add(objPlayer2, 2, False)
                            End If
                        End If
                    End If
                End If
            Next
            nCurrent += 1
            m_objProgress.Changed(Nothing, nProgressPctStart + ((nProgressPctRange * nCurrent) \ nTotal))
        Next

        m_objProgress.Changed(Nothing, 100)
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds wheel teams. For each pivoted row it creates one team per combination of nSize
    ''' positions, filling the seats with the players at those positions. With bPlayerAOnly, only
    ''' combinations containing position 1 are used; four positions in pairs then give (1,2), (1,3)
    ''' and (1,4). Team numbers keep counting across rows, and the function returns Nothing.
    ''' </summary>
    Private Function CreateTeamsWheel(ByRef objTeams As CTeams, ByVal objPlayers As CTournamentPlayers, ByVal nTournamentID As Integer, _
                                      ByVal nSize As Integer, ByVal objTournamentRound As CTournamentRound, ByVal bPlayerAOnly As Boolean, Optional ByVal nProgressPctStart As Integer = 0, _
                                      Optional ByVal nProgressPctRange As Integer = 100) As DataView
        Dim dtEmpty As DataTable, nMaxPlayers As Integer, nPermutationIndex As Integer
        Dim nTotal As Integer, nCurrent As Integer, nIndex As Integer, nPlayerIndex As Integer
        Dim nPermutations(,) As Integer, nPermutationLimit As Integer, objMembers As CTeamMembers
        Dim objTeam As CTeam, drMember As DataRow, nTournamentPlayerID As Integer
        Dim objPlayer As CTournamentPlayer, szColumn As String

        dtEmpty = CreateTeamsWheelMemberGuestHelper(nTournamentID, objTournamentRound, nMaxPlayers, nProgressPctStart, nProgressPctRange)
        ' The team size is capped at the largest position count, because
        ' WheelCalculatePermutations cannot choose more positions than exist.
        If nMaxPlayers < nSize Then nSize = nMaxPlayers

        nPermutations = WheelCalculatePermutations(nMaxPlayers, nSize)
        nPermutationLimit = nPermutations.GetUpperBound(0)

        nPermutationIndex = 1
        nTotal = dtEmpty.Rows.Count
        nCurrent = 0

        For Each drMember In dtEmpty.Rows
            ' Create Wheel members
            For nIndex = 0 To nPermutationLimit
                If Not bPlayerAOnly OrElse nPermutations(nIndex, 0) = 1 Then
                    objTeam = objTeams.Add(String.Format("Team {0}", nPermutationIndex), 0, nPermutationIndex, Nothing, False, Nothing, True)
                    nPermutationIndex += 1
                    objMembers = objTeam.Members
                    For nPlayerIndex = 0 To nSize - 1
                        szColumn = String.Format("TournamentPlayerID{0}", nPermutations(nIndex, nPlayerIndex))
                        ' A row with fewer players than the widest row lacks some columns or holds
                        ' nulls in them; those seats are skipped and the team comes out smaller.
                        If dtEmpty.Columns.Contains(szColumn) AndAlso Not drMember.IsNull(szColumn) Then
                            nTournamentPlayerID = Convert.ToInt32(drMember(szColumn))
                            objPlayer = objPlayers.Find(nTournamentPlayerID, TPPTournamentPlayerFind.ID)
                            If Not (objPlayer Is Nothing) Then
                                objMembers.Add(objPlayer, nPlayerIndex + 1, False)
                            End If
                        End If
                    Next
                End If
            Next
            nCurrent += 1
            m_objProgress.Changed(Nothing, nProgressPctStart + ((nProgressPctRange * nCurrent) \ nTotal))
        Next

        m_objProgress.Changed(Nothing, 100)
        Return Nothing
    End Function

    ''' <summary>
    ''' Replaces a team group's teams. Wheel and member-guest teams come from the pivoted rows of
    ''' the first round in objRoundList. Every other method runs CreateGroups over individual
    ''' players and turns each group row into a team. The team is named by its stat value when
    ''' bValueAsName is set and the value is non-empty, otherwise by group number. Members may be
    ''' re-sorted by nTeamMemberSort. Flights are honoured only when a flight group is given and
    ''' bGroupByFlight is set.
    ''' </summary>
    Public Sub CreateTeams(ByVal objTeamGroup As CTeamGroup, ByVal nTeamSize As Integer, _
        ByVal nTeamMethod As TPPTeamMethod, ByVal nTeamSubMethod As TPPTeamMethod, ByVal nTeamMemberSort As TPPTeamMethod, _
        ByVal bGroupByGender As Boolean, _
        ByVal bMixedTeams As Boolean, ByVal bOnlyPopulated As Boolean, _
        ByVal nABCDRandomization As Integer, _
        ByVal objRoundList As CTeamGroupRounds, ByVal nScoreType As TPPScoreType, ByVal nTieBreakMethod As TPPTieBreakMethod, _
        ByVal bValueAsName As Boolean, ByVal bGroupByFlight As Boolean, ByVal bPlayerEntryAsOrder As Boolean, ByVal objFlightGroup As CFlightGroup)
        Dim objTeam As CTeam, szTeamName As String
        Dim objPlayers As CTournamentPlayers
        Dim dv As DataView, dtGroupings As DataTable, drView As DataRowView
        Dim nIndex As Integer, nTotal As Integer, adblPlayerIDs() As CTournamentPlayer, objMembers As CTeamMembers
        Dim nFlightGroupMethod As TPPPairingFlight
        Dim objTeams As CTeams

        Try
            objTeams = objTeamGroup.Teams
            objPlayers = objTeamGroup.Tournament.Players
            ProgressObjectStart(objTeamGroup.Tournament.TPPEngine, "Creating Teams")

            If objFlightGroup Is Nothing Then
                nFlightGroupMethod = TPPPairingFlight.Ignore
            Else
                If bGroupByFlight Then
                    nFlightGroupMethod = TPPPairingFlight.NoOverlap
                Else
                    nFlightGroupMethod = TPPPairingFlight.Ignore
                End If
            End If

            objTeams.Clear()
            Select Case nTeamMethod
                Case TPPTeamMethod.Wheel
                    ' bGroupByGender is passed in the slot of the wheel's bPlayerAOnly flag.
                    CreateTeamsWheel(objTeams, objPlayers, objTeamGroup.Tournament.ID, nTeamSize, objRoundList(0).Round, bGroupByGender, 0, 100)
                Case TPPTeamMethod.MemberGuest
                    CreateTeamsMemberGuest(objTeams, objPlayers, objTeamGroup.Tournament.ID, objRoundList(0).Round, 0, 100)
                Case Else
                    ' Grouping uses even groups with small groups first and the caller's gender
                    ' and mixed flags, and takes progress from 0 to 50; the other half tracks team
                    ' creation.
                    dtGroupings = CreateGroups(False, TPPGroupingMethods.Team, objTeamGroup.Tournament.ID, _
                                               nTeamSize, ToGroupingType(nTeamMethod), ToGroupingType(nTeamSubMethod), True, True, bGroupByGender, bMixedTeams, _
                                               bOnlyPopulated, nABCDRandomization, objTeamGroup.TieBreakRanges, _
                                               TPPPairingSort.Ascending, Nothing, Nothing, Nothing, objRoundList, nFlightGroupMethod, _
                                               objFlightGroup, Nothing, nScoreType, nTieBreakMethod, _
                                                False, 0, Nothing, False, 0, 50)
                    dv = New DataView(dtGroupings)
                    ' With bPlayerEntryAsOrder, teams are numbered by flight, then by each group's
                    ' lowest entry number as kept by the transpose, then by group; otherwise by
                    ' group number alone. The running count nTotal becomes the team number.
                    If bPlayerEntryAsOrder Then
                        dv.Sort = "FlightNumber,EntryNumber,GroupNumber"
                    Else
                        dv.Sort = gc_szGroupingGroupNumber
                    End If

                    nTotal = 0
                    For Each drView In dv
                        nTotal += 1
                        If bValueAsName Then
                            If drView(gc_szGroupingStat) Is DBNull.Value Then
                                szTeamName = Nothing
                            Else
                                szTeamName = drView(gc_szGroupingStat).ToString
                            End If
                        End If
                        If Not bValueAsName OrElse (szTeamName Is Nothing) OrElse (szTeamName.Length = 0) Then
                            szTeamName = "Team " & CStr(drView(gc_szGroupingGroupNumber))
                        End If
                        objTeam = objTeams.Add(szTeamName, 0, nTotal, Nothing, False, Nothing, True)

                        objMembers = objTeam.Members
                        ReDim adblPlayerIDs(nTeamSize - 1)

                        For nIndex = 1 To nTeamSize
                            ' Seats left empty by short groups stay Nothing and are skipped when
                            ' members are added.
                            If Not (IsDBNull(drView(gc_szGroupingPosition & nIndex.ToString))) Then
                                adblPlayerIDs(nIndex - 1) = objPlayers.Find(CInt(drView(gc_szGroupingPosition & nIndex.ToString)), TPPTournamentPlayerFind.ID)
                            Else
                                adblPlayerIDs(nIndex - 1) = Nothing
                            End If
                        Next

                        Select Case nTeamMethod
                            Case TPPTeamMethod.ABCD 'Do not re-sort ABCD players due to PG 1 being used for A or B groups which span
                                                    'the east and west sides of the 6 or 9
                            Case TPPTeamMethod.Manual
                            Case TPPTeamMethod.MemberGuest, TPPTeamMethod.Wheel, TPPTeamMethod.RapidEntry
                            Case Else
                                ' Manual and rapid-entry member sorts keep the grouping order.
                                If nTeamMemberSort <> TPPTeamMethod.Manual _
                                        AndAlso nTeamMemberSort <> TPPTeamMethod.RapidEntry Then
                                    Array.Sort(adblPlayerIDs, New CTournamentPlayerSort(nTeamMemberSort))
                                End If
                        End Select

                        For nIndex = 1 To nTeamSize
                            If adblPlayerIDs(nIndex - 1) IsNot Nothing Then
                                objMembers.Add(adblPlayerIDs(nIndex - 1), nIndex, False)
                            End If
                        Next

                        m_objProgress.Changed(Nothing, 50 + ((50 * nTotal) / dv.Count))
                    Next
                    m_objProgress.Changed(Nothing, 100)
            End Select
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        Finally
            ProgressObjectClose()
        End Try
    End Sub
#End Region

#Region "Generating Flights"
    ''' <summary>
    ''' Replaces a flight group's flights by grouping players, or teams when objTeamGroup is given,
    ''' and adds one flight per group row with its members by seat. Size treats nFlightSize as
    ''' members per flight, and PerFlight follows each setup entry. Otherwise the member count
    ''' divided by nFlightSize, rounded up, becomes the members per flight, which gives about
    ''' nFlightSize flights. Grouping here is not even, so the last flight takes the remainder.
    ''' </summary>
    Public Sub CreateFlights(ByVal objFlightGroup As CFlightGroup, ByVal objTeamGroup As CTeamGroup, _
                             ByVal nFlightSize As Integer, _
                             ByVal nFlightGroupMethod As TPPFlightMethod, _
                             ByVal objRoundList As CFlightGroupRounds, _
                             ByVal nScoreType As TPPScoreType, ByVal nTieBreakMethod As TPPTieBreakMethod, ByVal nFlightSizeMethod As TPPFlightSizeMethod, _
                             ByVal bGroupByGender As Boolean, ByVal bExempt As Boolean, _
                             ByVal objFlightGroupFlightSetups As CFlightGroupFlightSetups)
        Dim bTeams As Boolean, objFlight As CFlight, objFlightMembers As CFlightMembers, drGroup As DataRow
        Dim dtGroupings As DataTable, szFlightName As String, objFlights As CFlights, dcColumn As DataColumn
        Dim nMemberID As Integer, nMemberPosition As Integer, nParseIndex As Integer, nTournamentID As Integer
        Dim objTieBreakRanges As CTieBreakRanges
        Dim objTeams As CTeams, objTournamentPlayers As CTournamentPlayers, nFlightCount As Integer
        Dim nLoop As Integer, szIDExclude As String

        Try
            objFlights = objFlightGroup.Flights
            bTeams = (Not objTeamGroup Is Nothing)
            nTournamentID = objFlightGroup.Tournament.ID
            objTieBreakRanges = objFlightGroup.TieBreakRanges
            ProgressObjectStart(objFlightGroup.Tournament.TPPEngine, "Creating Flights")

            Select Case nFlightSizeMethod
                Case TPPFlightSizeMethod.Size : nFlightCount = nFlightSize
                Case TPPFlightSizeMethod.PerFlight : nFlightCount = objFlightGroupFlightSetups.Count
                Case Else
                    ' nMemberID holds the candidate count here. Example: 50 members and
                    ' nFlightSize 4 give 13, so CreateGroups makes flights of 13, 13, 13 and 11.
                    nMemberID = GetMemberCount(bTeams, TPPGroupingMethods.Flight, TPPGroupingTypes.EntryNumber, nTournamentID, _
                                               False, Nothing, Nothing, objTeamGroup, 0, 0, TPPPairingFlight.Ignore, Nothing, Nothing)
                    nFlightCount = nMemberID \ nFlightSize
                    If nMemberID Mod nFlightSize > 0 Then nFlightCount += 1
            End Select
            objFlights.Clear()

            ' PerFlight groups consecutive setup entries that share a method and size into
            ' batches. CreateFlightsHelper groups each batch from the members not yet placed.
            ' Example: two setups with the same method and size followed by a different one give a
            ' batch of two flights, numbered 1 and 2, and a batch of one flight, numbered 3. Each
            ' setup gets 50 \ count percent of the progress.
            If nFlightSizeMethod = TPPFlightSizeMethod.PerFlight Then
                Dim objCurrentFlightSetup As CFlightGroupFlightSetup, nCurrentStart As Integer

                Dim nPercentage As Integer
                Dim nFlightSize2 As Integer
                Dim nFlightMethod As TPPFlightMethod

                nPercentage = (50 \ objFlightGroupFlightSetups.Count)
                With objFlightGroupFlightSetups(0)
                    nFlightMethod = .Method
                    nFlightSize2 = .Size
                End With

                nLoop = 1
                nCurrentStart = 1
                While nLoop < objFlightGroupFlightSetups.Count
                    objCurrentFlightSetup = objFlightGroupFlightSetups(nLoop)
                    With objCurrentFlightSetup
                        If .Method <> nFlightMethod OrElse .Size <> nFlightSize2 Then
                            CreateFlightsHelper(dtGroupings, bTeams, nFlightMethod, nTournamentID, _
                                                nFlightSize2, bGroupByGender, bExempt, objTieBreakRanges, objTeamGroup, objRoundList, nScoreType, nTieBreakMethod, _
                                                szIDExclude, (nLoop - nCurrentStart), nCurrentStart, (nPercentage * (nLoop - nCurrentStart)), (nPercentage * nCurrentStart))

                            objCurrentFlightSetup = objFlightGroupFlightSetups(nLoop)
                            With objCurrentFlightSetup
                                nFlightMethod = .Method
                                nFlightSize2 = .Size
                            End With
                            ' nCurrentStart counts the setups in the batch being collected, so
                            ' nLoop − nCurrentStart is the zero-based index of the batch's first
                            ' setup; it serves as the flight-number offset.
                            nCurrentStart = 1
                        Else
                            nCurrentStart += 1
                        End If
                    End With
                    nLoop += 1
                End While

                If objFlightGroupFlightSetups.Count > 0 Then
                    CreateFlightsHelper(dtGroupings, bTeams, nFlightMethod, nTournamentID, _
                                        nFlightSize2, bGroupByGender, bExempt, objTieBreakRanges, objTeamGroup, objRoundList, nScoreType, nTieBreakMethod, _
                                        szIDExclude, (nLoop - nCurrentStart), nCurrentStart, (nPercentage * (nLoop - nCurrentStart)), (nPercentage * nCurrentStart))
                End If
            Else
                ' nFlightCount is passed as CreateGroups' group size. Groups are not even, so the
                ' last flight is the short one.
                dtGroupings = CreateGroups(bTeams, TPPGroupingMethods.Flight, nTournamentID, _
                                           nFlightCount, ToGroupingType(nFlightGroupMethod), TPPGroupingTypes.EntryNumber, True, False, bGroupByGender, _
                                           False, False, 0, objTieBreakRanges, TPPPairingSort.Ascending, _
                                           objTeamGroup, Nothing, Nothing, objRoundList, TPPPairingFlight.Ignore, _
                                           Nothing, Nothing, nScoreType, nTieBreakMethod, False, 0, Nothing, bExempt, 0, 50)
            End If


            If bTeams Then
                objTeams = objTeamGroup.Teams
            Else
                objTournamentPlayers = objFlightGroup.Tournament.Players
            End If

            ' Flight names and numbers come from GroupNumber. Each Position column name is parsed
            ' for its seat number; teams are found by ID in objTeams, and players in the
            ' tournament's player list.
            For Each drGroup In dtGroupings.Rows
                szFlightName = "Flight " & CStr(drGroup(gc_szGroupingGroupNumber))
                objFlight = objFlights.Add(szFlightName, CInt(drGroup(gc_szGroupingGroupNumber)), True)

                objFlightMembers = objFlight.Members

                For Each dcColumn In dtGroupings.Columns
                    If dcColumn.ColumnName.StartsWith(gc_szGroupingPosition) Then
                        If Not IsDBNull(drGroup(dcColumn.ColumnName)) Then
                            nParseIndex = Int32.Parse(dcColumn.ColumnName.Substring(gc_szGroupingPosition.Length))
                            nMemberPosition = CInt(drGroup(gc_szGroupingPosition & nParseIndex))
                            If bTeams Then
                                objFlightMembers.Add(nParseIndex, objTeams.Find(nMemberPosition))
                            Else
                                objFlightMembers.Add(nParseIndex, objTournamentPlayers.Find(nMemberPosition, TPPTournamentPlayerFind.ID))
                            End If
                        End If
                    End If
                Next

                m_objProgress.Changed(Nothing, 50 + ((50 * CInt(drGroup(gc_szGroupingGroupNumber))) / dtGroupings.Rows.Count))
            Next

            m_objProgress.Changed(Nothing, 100)
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        Finally
            ProgressObjectClose()
        End Try
    End Sub
    ''' <summary>
    ''' Groups one batch of flights and appends them to dtTotal. It runs CreateGroups with this
    ''' batch's method and size, excluding members already placed, and keeps only groups 1 to
    ''' nNumberFlights. Those groups are renumbered by adding nFlightStart, and the placed members'
    ''' IDs are appended to the ByRef szIDExclude for the next batch. Members beyond this batch's
    ''' flights are left for later batches.
    ''' </summary>
    Private Sub CreateFlightsHelper(ByRef dtTotal As DataTable, ByVal bTeams As Boolean, ByVal nMethod As TPPFlightMethod, _
                                    ByVal nTournamentID As Integer, ByVal nSize As Integer, _
                                    ByVal bGroupByGender As Boolean, ByVal bExempt As Boolean, _
                                    ByVal objTieBreakRanges As CTieBreakRanges, ByVal objTeamGroup As CTeamGroup, ByVal objRoundList As CRoundList, ByVal nScoreType As TPPScoreType, ByVal nTieBreakMethod As TPPTieBreakMethod, _
                                    ByRef szIDExclude As String, ByVal nFlightStart As Integer, ByVal nNumberFlights As Integer, _
                                    ByVal nStartPct As Integer, ByVal nPCTLength As Integer)
        Dim dc As DataColumn, drResult As DataRow, drSource() As DataRow, dtFlight As DataTable, nCurrentFlight As Integer, nFlightPosition As Integer
        Dim sbID As New System.Text.StringBuilder

        sbID.Append(szIDExclude)
        dtFlight = CreateGroups(bTeams, TPPGroupingMethods.Flight, nTournamentID, _
                                nSize, ToGroupingType(nMethod), TPPGroupingTypes.EntryNumber, True, False, bGroupByGender, _
                                False, False, 0, objTieBreakRanges, TPPPairingSort.Ascending, _
                                objTeamGroup, Nothing, Nothing, objRoundList, TPPPairingFlight.Ignore, _
                                Nothing, Nothing, nScoreType, nTieBreakMethod, False, 0, szIDExclude, bExempt, nStartPct, nPCTLength)

        ' The first batch creates dtTotal from this result's schema, and later batches add any
        ' extra Position columns. Rows are copied by ItemArray, that is by column order, so the
        ' fixed columns line up and any missing trailing seats stay empty.
        If dtTotal Is Nothing Then
            dtTotal = dtFlight.Clone
        Else
            For Each dc In dtFlight.Columns
                If dc.ColumnName.StartsWith(gc_szGroupingPosition) AndAlso Not dtTotal.Columns.Contains(dc.ColumnName) Then
                    dtTotal.Columns.Add(dc.ColumnName, dc.DataType)
                End If
            Next
        End If

        drSource = dtFlight.Select("GroupNumber <= " & nNumberFlights)
        For Each drResult In drSource
            dtTotal.Rows.Add(drResult.ItemArray)
            nCurrentFlight = dtTotal.Rows.Count - 1
            nFlightPosition = CInt(drResult(gc_szGroupingGroupNumber))
            nFlightPosition += nFlightStart
            dtTotal.Rows(nCurrentFlight)(gc_szGroupingGroupNumber) = nFlightPosition

            ' Every Position cell is appended, including empty ones, which add an empty item to
            ' the comma-separated list.
            For Each dc In dtFlight.Columns
                If dc.ColumnName.StartsWith(gc_szGroupingPosition) Then
                    If sbID.Length > 0 Then sbID.Append(",")
                    sbID.Append(drResult(dc.ColumnName).ToString())
                End If
            Next
        Next

        szIDExclude = sbID.ToString()
    End Sub

#End Region

    ''' <summary>
    ''' Renders a view as text for inspection: each row becomes its tab-prefixed cell values
    ''' followed by CR LF, in the view's order. An empty view returns Nothing, since the string
    ''' starts unassigned.
    ''' </summary>
    Public Function DumpView(ByVal dv As DataView) As String
        Dim drView As DataRowView, dcColumn As DataColumn, szDebug As String

        For Each drView In dv
            For Each dcColumn In dv.Table.Columns
                szDebug &= vbTab & CStr(drView(dcColumn.ColumnName))
            Next
            szDebug &= vbCrLf
        Next

        Return szDebug
    End Function

End Module
