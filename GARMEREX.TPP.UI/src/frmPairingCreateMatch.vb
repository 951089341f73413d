' Runs a three-step wizard that creates match play, round robin or league match groups and their
' tee-time pairings for one flight group. In the Configure step the user picks a flight group and
' its flights; leaving that step caches member counts and the number of rounds needed. The Setup
' step edits per-flight options in grdFlightConfigure, then maps each flight to a course and side
' for every round it plays and validates that map. The Wave step walks round by round, storing one
' RoundInformation per round in m_objRoundList with its flight order and wave settings. Finish
' builds all match groups first and then one pairing per stored round from those settings.
Option Strict Off

''' <summary>
''' Shared state lives in the m_ fields of the FORM SETUP region, and the wizard steps have to run
''' in order because later steps read the caches and grid values that earlier steps fill.
''' </summary>
Public Class frmPairingCreateMatch
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    ''' <summary>
    ''' Column positions for the flight selection list: hidden ID first, then name. They match the
    ''' two columns SetupFlightSelection adds and the two data rows PopulateFlightSelection fills.
    ''' </summary>
    Private Enum GARMEREXGridFlightSelection
        FlightID = 0
        FlightName = 1
    End Enum

    ''' <summary>
    ''' Column indices of grdFlightConfigure. The ten values match mc_nColsSetup. The first four
    ''' (ID, name, total, size) are the grid's fixed columns, and BeforeEdit also refuses to edit
    ''' them.
    ''' </summary>
    Private Enum GARMEREXGridFlightSetup
        FlightID = 0
        FlightName = 1
        TotalSize = 2
        Members = 3
        Byes = 4
        LastRoundFinish = 5
        UseTBD = 6
        Final36 = 7
        ConsolationSetup = 8
        DistributionSetup = 9
    End Enum

    ''' <summary>
    ''' Column indices of grdFlightOrder. ID and Consolation are hidden and together identify a
    ''' FlightInformation entry when SaveWaveInformation maps the user's row order back to the
    ''' round's list.
    ''' </summary>
    Private Enum GARMEREXGridFlightOrder
        FlightID = 0
        Consolation = 1
        FlightName = 2
    End Enum

    ''' <summary>
    ''' One entry in a round's flight order: a flight plus whether the entry is its consolation
    ''' bracket, so one flight can appear twice. RoundInfoFlightList uses Round as the index into
    ''' the match group's Rounds. SetupWaveObject leaves it at 0 when the flight first appears and
    ''' sets it to the previous round's value plus one when the flight continues.
    ''' </summary>
    Private Class FlightInformation
        Public Flight As BusinessLayer.CFlight
        Public Consolation As Boolean
        Public Round As Integer

        Public Sub New(ByVal objFlight As BusinessLayer.CFlight, ByVal bConsolation As Boolean)
            Flight = objFlight
            Consolation = bConsolation
        End Sub

        ''' <summary>
        ''' Display text for grdFlightOrder; for example, a flight named "A" shows as "A
        ''' (Consolation)" for its consolation entry.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim strName As String = Flight.Name
            If Consolation Then
                strName &= " (Consolation)"
            End If
            Return strName
        End Function
    End Class

    ''' <summary>
    ''' Typed collection of FlightInformation. Lookups go by flight ID and consolation flag
    ''' together, since that pair, not the flight alone, identifies an entry.
    ''' </summary>
    Private Class FlightList
        Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection

        ''' <summary>
        ''' Linear scan that returns Nothing when no entry has both the ID and the flag.
        ''' </summary>
        Public Function Find(ByVal FlightID As Integer, ByVal Consolation As Boolean) As FlightInformation
            Dim FG As FlightInformation
            For Each FG In Me
                If FG.Consolation = Consolation AndAlso FlightID = FG.Flight.FlightID Then
                    Return FG
                End If
            Next
            Return Nothing
        End Function

        Public Function Indexof(ByVal FlightID As Integer, ByVal Consolation As Boolean) As Integer
            Dim FG As FlightInformation = Find(FlightID, Consolation)
            Return MyBase.IndexOf(FG)
        End Function

        ''' <summary>
        ''' Typed indexer shadowing the base item, so callers get FlightInformation without casting.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As FlightInformation
            Get
                Return CType(MyBase.Item(Index), FlightInformation)
            End Get
        End Property

        ''' <summary>
        ''' Removes the matching entry if there is one; a missing entry is ignored because the index
        ''' check skips RemoveAt.
        ''' </summary>
        Public Sub Remove(ByVal FlightID As Integer, ByVal Consolation As Boolean)
            Dim Index As Integer = Indexof(FlightID, Consolation)
            If Index >= 0 Then
                MyBase.RemoveAt(Index)
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Wizard pages in order. m_wsStep holds the current one, ChangeWizardScreen moves between
    ''' them, and Wave is repeated once per round.
    ''' </summary>
    Private Enum WizardSteps
        Configure
        Setup
        Wave
    End Enum

    ''' <summary>
    ''' Settings for one wizard round: the ordered flights playing in it (MatchGroupRounds), the
    ''' wave values later passed to CPairingWaves.Add, and the WavesInfo group counts that
    ''' SetRoundGroupCount fills for shotgun starts.
    ''' </summary>
    Private Class RoundInformation
        Public MatchGroupRounds As FlightList
        Public Round As Integer
        Public GroupSize As Integer
        Public Interval1 As Integer
        Public Interval2 As Integer
        Public StartersTime As Integer
        Public Tee As BusinessLayer.TPPPairingWaveTee
        Public Method As BusinessLayer.TPPPairingWaveMethod
        Public Time As Date
        Public Time36 As Date
        Public Reverse As Boolean
        Public WavesInfo As CPairingWaveInfo
        Public Final36 As Boolean

        ''' <summary>
        ''' Builds round 1 from saved pairing preferences. Group size always starts at 1. Time36 is
        ''' given the starting time only when the round has a 36-hole final; otherwise it keeps the
        ''' default Date.
        ''' </summary>
        Public Sub New(ByVal nRound As Integer, ByVal b36 As Boolean, ByVal objPref As CPreferencesPairings)
            MatchGroupRounds = New FlightList
            WavesInfo = New CPairingWaveInfo(1)

            With objPref
                Round = nRound
                GroupSize = 1
                Interval1 = .Interval1
                Interval2 = .Interval2
                StartersTime = .StartersTime
                Tee = .StartingTee
                Method = .StartingTeeMethod
                Time = .StartingTime
                Final36 = b36
                If b36 Then
                    Time36 = .StartingTime
                End If
                Reverse = .Reverse
            End With
        End Sub

        ''' <summary>
        ''' Builds a later round by copying the previous round's wave settings, so the user only
        ''' changes what differs. The flight list and WavesInfo start fresh and are filled by
        ''' SetupWaveObject and SetRoundGroupCount.
        ''' </summary>
        Public Sub New(ByVal nRound As Integer, ByVal b36 As Boolean, ByVal objRound As RoundInformation)
            MatchGroupRounds = New FlightList
            WavesInfo = New CPairingWaveInfo(1)

            With objRound
                Round = nRound
                GroupSize = .GroupSize
                Interval1 = .Interval1
                Interval2 = .Interval2
                StartersTime = .StartersTime
                Tee = .Tee
                Method = .Method
                Time = .Time
                Final36 = b36
                If b36 Then
                    Time36 = .Time
                End If
                Reverse = .Reverse
            End With

        End Sub

    End Class

    ''' <summary>
    ''' Collection of RoundInformation, one per wizard round. SetupWaveObject adds each one with its
    ''' round number as the key, the same value later passed to Find.
    ''' </summary>
    Private Class RoundList
        Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection

        Public Function Find(ByVal nRound As Integer) As RoundInformation
            Return CType(MyBase.Find(nRound), RoundInformation)
        End Function

        Public Function Indexof(ByVal nRound As Integer) As Integer
            Dim FG As RoundInformation = Find(nRound)
            Return MyBase.IndexOf(FG)
        End Function

        ''' <summary>
        ''' Typed indexer shadowing the base item so callers get RoundInformation directly.
        ''' </summary>
        Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As RoundInformation
            Get
                Return CType(MyBase.Item(Index), RoundInformation)
            End Get
        End Property

    End Class

#Region " ACCESSOR METHODS "

#Region " Flight Setup Grid "

    ''' <summary>
    ''' Reads the hidden flight ID from a data row; header rows, or rows past the end, fall through
    ''' and return 0.
    ''' </summary>
    Private Function FlightSetupFlightIDFromRow(ByVal nRow As Integer) As Integer

        With grdFlightConfigure
            If .Rows.Fixed <= nRow AndAlso .Rows.Count > nRow Then
                Return Integer.Parse(.Item(nRow, GARMEREXGridFlightSetup.FlightID).ToString)
            End If
        End With

    End Function

    ''' <summary>
    ''' Picks the distribution name to show for a flight of a given size. It prefers a setup of
    ''' exactly that size whose name contains "&lt;Default&gt; 1vN" ignoring case (size 8 searches
    ''' for "&lt;Default&gt; 1v8"). Failing that it takes the first setup of that size, and
    ''' otherwise the system default name. When nSize is -1 the size comes from FlightSize.
    ''' </summary>
    Private Function GetFirstDistributionName(ByVal nFlightID As Integer, Optional ByVal nSize As Integer = -1) As String

        If nSize = -1 Then
            nSize = FlightSize(nFlightID)
        End If

        Dim objRRSetup As BusinessLayer.CRoundRobinSetup
        Dim strDefaultSearchName As String = String.Format("<Default> 1v{0}", nSize)
        Dim objDefault As BusinessLayer.CRoundRobinSetup
        For Each objRRSetup In m_objRRSetups
            If objRRSetup.Size = nSize Then
                If objDefault Is Nothing Then
                    objDefault = objRRSetup
                End If
                ' Culture-aware, case-insensitive substring search, so the default text may appear
                ' anywhere in the setup's name.
                If System.Globalization.CultureInfo.CurrentCulture.CompareInfo.IndexOf(objRRSetup.Name, strDefaultSearchName, System.Globalization.CompareOptions.IgnoreCase) >= 0 Then
                    Return objRRSetup.Name
                End If
            End If
        Next

        If Not objDefault Is Nothing Then
            Return objDefault.Name
        End If

        Return mc_szSystemDefaultDistribution
    End Function

    ''' <summary>
    ''' Syncs grdFlightConfigure with the current flight selection without losing edits made for
    ''' flights that are still selected. Rows for deselected flights are dropped first. Each
    ''' selected flight without a row gets one, filled from its existing match group of this type,
    ''' or with defaults when there is none. Finally the rows are moved to follow the selection
    ''' order.
    ''' </summary>
    Private Sub PopulateFlightSetup()

        Const nColFlightID As Integer = GARMEREXGridFlightSetup.FlightID
        Const nColFlightName As Integer = GARMEREXGridFlightSetup.FlightName
        Const nColTotalSize As Integer = GARMEREXGridFlightSetup.TotalSize
        Const nColMembers As Integer = GARMEREXGridFlightSetup.Members
        Const nColByes As Integer = GARMEREXGridFlightSetup.Byes
        Const nColLastRoundFinish As Integer = GARMEREXGridFlightSetup.LastRoundFinish
        Const nColUseTBD As Integer = GARMEREXGridFlightSetup.UseTBD
        Const nColFinal36 As Integer = GARMEREXGridFlightSetup.Final36
        Const nColConsolationSetup As Integer = GARMEREXGridFlightSetup.ConsolationSetup
        Const nColDistributionSetup As Integer = GARMEREXGridFlightSetup.DistributionSetup

        With grdFlightConfigure
            .Redraw = False

            Dim nFlightID As Integer
            Dim nRow As Integer = .Rows.Fixed
            ' Taken before any change. When the grid starts empty, rows are appended in selection
            ' order already, so the reordering step is skipped.
            Dim bEmpty As Boolean = (.Rows.Fixed = .Rows.Count)

            'remove unselected flights
            While nRow < .Rows.Count
                nFlightID = FlightSetupFlightIDFromRow(nRow)
                ' Find searches column 0 of the selection, the flight ID; a negative result means
                ' the flight was deselected.
                If gsFlight.Selected.Find(nFlightID.ToString, 0) < 0 Then
                    .Rows.Remove(nRow)
                Else
                    nRow += 1
                End If
            End While

            Dim objMatchGroup As BusinessLayer.CMatchGroup
            Dim objFlight As BusinessLayer.CFlight
            Dim nMembers As Integer
            Dim nByes As Integer
            Dim nTotalSize As Integer
            Dim nPos As Integer
            For nRow = 0 To gsFlight.Selected.Count - 1
                nFlightID = FlightSelectionFlightID(nRow)
                ' Looks for an existing row by ID in the FlightID column, starting from the first
                ' data row; -1 means the flight is new to the grid.
                nPos = .FindRow(nFlightID.ToString, .Rows.Fixed, GARMEREXGridFlightSetup.FlightID, True, True, False)
                If nPos = -1 Then
                    nPos = .Rows.Count
                    .Rows.Count += 1
                    objFlight = m_objFlights.Find(nFlightID)
                    ' An existing match group of the same type seeds the byes, TBD, last-round and
                    ' type-specific settings, so reopening the wizard shows what was saved.
                    objMatchGroup = FindMatchGroup(objFlight.FlightID, m_nMGType)
                    nMembers = GetFlightMemberCount(nFlightID)
                    nByes = 0
                    If Not objMatchGroup Is Nothing Then
                        nByes = objMatchGroup.Byes
                    End If

                    .Item(nPos, nColMembers) = nMembers
                    .Item(nPos, nColFlightID) = nFlightID
                    .Item(nPos, nColFlightName) = objFlight.Name
                    .Item(nPos, nColByes) = nByes

                    If objMatchGroup Is Nothing Then
                        .Item(nPos, nColUseTBD) = False
                        Select Case m_nMGType
                            Case BusinessLayer.TPPMatchGroupTypes.League, BusinessLayer.TPPMatchGroupTypes.RoundRobin
                                .Item(nPos, nColDistributionSetup) = GetFirstDistributionName(nFlightID)
                            Case BusinessLayer.TPPMatchGroupTypes.Match
                                .Item(nPos, nColConsolationSetup) = BusinessLayer.TPPMatchPlayConsolationMethod.None.ToString
                                .Item(nPos, nColFinal36) = False
                        End Select
                    Else
                        .Item(nPos, nColUseTBD) = objMatchGroup.UseTBD
                        .Item(nPos, nColLastRoundFinish) = objMatchGroup.LastRoundFinish
                        Select Case m_nMGType
                            Case BusinessLayer.TPPMatchGroupTypes.League, BusinessLayer.TPPMatchGroupTypes.RoundRobin
                                If objMatchGroup.RoundRobinSetup Is Nothing Then
                                    .Item(nPos, nColDistributionSetup) = GetFirstDistributionName(nFlightID)
                                Else
                                    .Item(nPos, nColDistributionSetup) = objMatchGroup.RoundRobinSetup.Name
                                End If
                            Case BusinessLayer.TPPMatchGroupTypes.Match
                                .Item(nPos, nColConsolationSetup) = objMatchGroup.ConsolationMethod.ToString
                                .Item(nPos, nColFinal36) = objMatchGroup.Final36
                        End Select
                    End If

                    ' The total is rounded up to even: 7 members plus 2 byes gives 9, shown as 10.
                    nTotalSize = nByes + nMembers
                    If nTotalSize Mod 2 = 1 Then
                        nTotalSize += 1
                    End If
                    .Item(nPos, nColTotalSize) = nTotalSize
                End If

                If Not bEmpty Then

                    'ensure that selected flights are in correct row order
                    If Not nPos = nRow + 1 Then
                        ' The target is nRow + 1 because the grid has one fixed header row, so
                        ' selection position 0 belongs in grid row 1.
                        .Rows.Move(nPos, nRow + 1)
                    End If

                End If
            Next

        End With

        lblFlightGroup.Text = m_objFG.Name
        grdFlightConfigure.Redraw = True

        Me.Text = mc_szFormTitle

    End Sub

    ''' <summary>
    ''' Fills the flight group combo from the tournament, using each group's ID as the item value so
    ''' the selection handler can look the group up.
    ''' </summary>
    Private Sub PopulateFlightGroups()

        With cboFlightGroup
            .BeginUpdate()

            m_objFlightGroups = modGlobals.g_objTournament.FlightGroups
            Dim objFG As BusinessLayer.CFlightGroup
            For Each objFG In m_objFlightGroups
                .AddItem(objFG.Name, objFG.FlightGroupID.ToString)
            Next

            ' Selecting the first group lets cboFlightGroup_SelectedIndexChanged load its flights.
            ' With no groups nothing is selected and LoadedOK stays false.
            If .Items.Count > 0 Then
                .SelectedIndex = 0
            End If

            .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' Configures the columns of grdFlightConfigure. Which option columns are visible depends on
    ''' the match group type: Total and Byes only for League, Last Round for every type but League,
    ''' 36 Hole Final and Consolation only for Match, and Distribution for Round Robin and League.
    ''' </summary>
    Private Sub SetupFlightSetupGrid()
        Const nColFlightID As Integer = GARMEREXGridFlightSetup.FlightID
        Const nColFlightName As Integer = GARMEREXGridFlightSetup.FlightName
        Const nColTotalSize As Integer = GARMEREXGridFlightSetup.TotalSize
        Const nColMembers As Integer = GARMEREXGridFlightSetup.Members
        Const nColByes As Integer = GARMEREXGridFlightSetup.Byes
        Const nColLastRoundFinish As Integer = GARMEREXGridFlightSetup.LastRoundFinish
        Const nColUseTBD As Integer = GARMEREXGridFlightSetup.UseTBD
        Const nColFinal36 As Integer = GARMEREXGridFlightSetup.Final36
        Const nColConsolationSetup As Integer = GARMEREXGridFlightSetup.ConsolationSetup
        Const nColDistributionSetup As Integer = GARMEREXGridFlightSetup.DistributionSetup

        With grdFlightConfigure
            .Redraw = False
            .ExtendLastCol = True

            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always

            .Rows.Fixed = 1
            .Rows.Count = 1
            .Cols.Count = mc_nColsSetup
            ' The first four columns (ID, name, total, size) are fixed so they stay in view while
            ' scrolling.
            .Cols.Fixed = 4

            .Rows(0).AllowMerging = True

            With .Cols(nColFlightID)
                .DataType = GetType(System.Int32)
                .Visible = False
            End With

            With .Cols(nColFlightName)
                .DataType = GetType(System.String)
                .Caption = "Flight"
                .Style.WordWrap = True
                .Width = 200
            End With

            With .Cols(nColTotalSize)
                .DataType = GetType(System.Int32)
                .Visible = (m_nMGType = BusinessLayer.TPPMatchGroupTypes.League)
                .Caption = "Total"
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Width = 30
            End With

            With .Cols(nColMembers)
                .DataType = GetType(System.Int32)
                .Caption = "Size"
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Width = 30
            End With

            With .Cols(nColByes)
                .Visible = (m_nMGType = BusinessLayer.TPPMatchGroupTypes.League)
                .DataType = GetType(System.Int32)
                .Caption = "Byes"
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Width = 30
            End With

            With .Cols(nColLastRoundFinish)
                .DataType = GetType(System.Boolean)
                .Caption = "Last Round"
                .Width = 70
                .Visible = (Not m_nMGType = BusinessLayer.TPPMatchGroupTypes.League)
            End With

            With .Cols(nColUseTBD)
                .DataType = GetType(System.Boolean)
                .Caption = "Use TBD"
                .Width = 60
            End With

            With .Cols(nColFinal36)
                .Visible = (m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match)
                .DataType = GetType(System.Boolean)
                .Caption = "36 Hole Final"
                .Width = 80
            End With

            With .Cols(nColConsolationSetup)
                .Visible = (m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match)
                .Caption = "Consolation Setup"
                .Width = 120
                .DataType = GetType(System.String)

                ' The DataMap stores the enum name in the cell and shows the friendly text.
                ' FlightSetupConsolation parses the stored name back into the enum, and
                ' ValidateEdit relies on this insertion order to turn a combo index into a key.
                Dim objMap As New System.Collections.Specialized.ListDictionary
                objMap.Add(BusinessLayer.TPPMatchPlayConsolationMethod.None.ToString, "None")
                objMap.Add(BusinessLayer.TPPMatchPlayConsolationMethod.FirstRound.ToString, "First Round")
                objMap.Add(BusinessLayer.TPPMatchPlayConsolationMethod.ThirdPlaceMatch.ToString, "3rd Place Match")
                .DataMap = objMap

            End With

            With .Cols(nColDistributionSetup)
                .Visible = (m_nMGType = BusinessLayer.TPPMatchGroupTypes.RoundRobin OrElse m_nMGType = BusinessLayer.TPPMatchGroupTypes.League)
                .Caption = "Distribution"
                .Width = 200
                .DataType = GetType(System.String)
                ' Placeholder list. Before each edit, SetupRRDistribution replaces it with a
                ' pipe-separated list of the names valid for that row's flight size.
                .ComboList = "..."
            End With

            GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdFlightConfigure, 1)
            .Redraw = True

        End With

    End Sub

    ''' <summary>
    ''' Returns the round robin setup named in the flight's Distribution cell, for Round Robin and
    ''' League only. Other types, a missing row or an empty cell return Nothing. The system default
    ''' name is looked up in m_objRRSetups like any other name.
    ''' </summary>
    Private Function FlightSetupDistribution(ByVal nFlightID As Integer) As BusinessLayer.CRoundRobinSetup

        Select Case m_nMGType
            Case BusinessLayer.TPPMatchGroupTypes.RoundRobin, BusinessLayer.TPPMatchGroupTypes.League
                Const nCol As Integer = GARMEREXGridFlightSetup.DistributionSetup
                Dim nRow As Integer = grdFlightConfigure.FindRow(nFlightID.ToString, grdFlightConfigure.Rows.Fixed, GARMEREXGridFlightSetup.FlightID, False, True, False)
                If nRow > -1 Then
                    If Not grdFlightConfigure.Item(nRow, nCol) Is Nothing Then
                        Dim strName As String = grdFlightConfigure.Item(nRow, nCol).ToString
                        Return m_objRRSetups.Find(strName)
                    End If
                End If
        End Select

    End Function

    ''' <summary>
    ''' Reads the consolation choice for Match groups by parsing the enum name stored in the cell.
    ''' For other types, or when the row is missing, the function returns the enum's zero value.
    ''' </summary>
    Private Function FlightSetupConsolation(ByVal nFlightID As Integer) As BusinessLayer.TPPMatchPlayConsolationMethod

        If m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match Then
            Const nCol As Integer = GARMEREXGridFlightSetup.ConsolationSetup
            Dim nRow As Integer = grdFlightConfigure.FindRow(nFlightID.ToString, grdFlightConfigure.Rows.Fixed, GARMEREXGridFlightSetup.FlightID, False, True, False)
            If nRow > -1 Then
                Return CType([Enum].Parse(GetType(BusinessLayer.TPPMatchPlayConsolationMethod), grdFlightConfigure.Item(nRow, nCol).ToString), Integer)
            End If
        End If

    End Function

    ''' <summary>
    ''' Last Round Finish is not offered for League, so League flights always read False here; a
    ''' missing row also gives False.
    ''' </summary>
    Private Function FlightSetupLastRound(ByVal nFlightID As Integer) As Boolean

        If Not m_nMGType = BusinessLayer.TPPMatchGroupTypes.League Then
            Const nCol As Integer = GARMEREXGridFlightSetup.LastRoundFinish
            Dim nRow As Integer = grdFlightConfigure.FindRow(nFlightID.ToString, grdFlightConfigure.Rows.Fixed, GARMEREXGridFlightSetup.FlightID, False, True, False)
            If nRow > -1 Then
                Return CType(grdFlightConfigure.Item(nRow, nCol), Boolean)
            End If
        End If

    End Function

    ''' <summary>
    ''' Byes apply only to League; other types and missing rows give 0.
    ''' </summary>
    Private Function FlightSetupByes(ByVal nFlightID As Integer) As Integer

        If m_nMGType = BusinessLayer.TPPMatchGroupTypes.League Then
            Const nCol As Integer = GARMEREXGridFlightSetup.Byes
            Dim nRow As Integer = grdFlightConfigure.FindRow(nFlightID.ToString, grdFlightConfigure.Rows.Fixed, GARMEREXGridFlightSetup.FlightID, False, True, False)
            If nRow > -1 Then
                Return System.Convert.ToInt32(grdFlightConfigure.Item(nRow, nCol))
            End If
        End If

    End Function

    ''' <summary>
    ''' Reads the even total shown in the League Total column.
    ''' grdFlightConfigure_AfterEdit_RowHandler compares it with members plus byes to detect a
    ''' change.
    ''' </summary>
    Private Function FlightSetupTotalSize(ByVal nFlightID As Integer) As Integer

        If m_nMGType = BusinessLayer.TPPMatchGroupTypes.League Then
            Const nCol As Integer = GARMEREXGridFlightSetup.TotalSize
            Dim nRow As Integer = grdFlightConfigure.FindRow(nFlightID.ToString, grdFlightConfigure.Rows.Fixed, GARMEREXGridFlightSetup.FlightID, False, True, False)
            If nRow > -1 Then
                Return System.Convert.ToInt32(grdFlightConfigure.Item(nRow, nCol))
            End If
        End If

    End Function

    ''' <summary>
    ''' Only Match flights can have a 36-hole final; every other type returns False.
    ''' </summary>
    Private Function FlightSetupFinal36(ByVal nFlightID As Integer) As Boolean

        If m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match Then
            Const nCol As Integer = GARMEREXGridFlightSetup.Final36
            Dim nRow As Integer = grdFlightConfigure.FindRow(nFlightID.ToString, grdFlightConfigure.Rows.Fixed, GARMEREXGridFlightSetup.FlightID, False, True, False)
            If nRow > -1 Then
                Return CType(grdFlightConfigure.Item(nRow, nCol), Boolean)
            End If
        End If

    End Function

    ''' <summary>
    ''' Use TBD applies to every type; a missing row gives False.
    ''' </summary>
    Private Function FlightSetupUseTBD(ByVal nFlightID As Integer) As Boolean

        Const nCol As Integer = GARMEREXGridFlightSetup.UseTBD
        Dim nRow As Integer = grdFlightConfigure.FindRow(nFlightID.ToString, grdFlightConfigure.Rows.Fixed, GARMEREXGridFlightSetup.FlightID, False, True, False)
        If nRow > -1 Then
            Return CType(grdFlightConfigure.Item(nRow, nCol), Boolean)
        End If

    End Function

    ''' <summary>
    ''' Number of entrants used to choose a distribution. Round robin uses the round count plus one,
    ''' so 5 members give 5 rounds and a size of 6. Other types add the byes and bump an odd sum to
    ''' even: 7 members and 2 byes give 10.
    ''' </summary>
    Private Function FlightSize(ByVal nFlightID As Integer) As Integer
        Dim nSize As Integer = 0

        If m_nMGType = BusinessLayer.TPPMatchGroupTypes.RoundRobin Then
            nSize = GetRoundCount(GetFlightMemberCount(nFlightID)) + 1
        Else
            nSize = GetFlightMemberCount(nFlightID)
            Dim nByes As Integer = FlightSetupByes(nFlightID)
            If (nSize + nByes) Mod 2 = 1 Then
                nByes += 1
            End If
            nSize += nByes
        End If

        Return nSize
    End Function

    ''' <summary>
    ''' Fills the Distribution column's drop-down with the system default name, followed by every
    ''' setup whose size matches the row's flight, joined by pipes. BeforeEdit uses the return value
    ''' as Cancel. Because the list always starts with the default entry, it is never empty, so the
    ''' combo list is set and the function returns False, which lets the edit go ahead.
    ''' </summary>
    Private Function SetupRRDistribution(ByVal nRow As Integer) As Boolean

        Dim nFlightID As Integer = FlightSetupFlightIDFromRow(nRow)

        Dim nSize As Integer = FlightSize(nFlightID)

        Dim strList As New System.Text.StringBuilder
        strList.Append(mc_szSystemDefaultDistribution)
        Dim objRoundRobinSetup As BusinessLayer.CRoundRobinSetup
        For Each objRoundRobinSetup In m_objRRSetups
            If objRoundRobinSetup.Size = nSize Then
                If strList.Length > 0 Then
                    strList.Append("|")
                End If
                strList.Append(objRoundRobinSetup.Name)
            End If
        Next
        If strList.Length > 0 Then
            grdFlightConfigure.Cols(GARMEREXGridFlightSetup.DistributionSetup).ComboList = strList.ToString
        Else
            grdFlightConfigure.Cols(GARMEREXGridFlightSetup.DistributionSetup).ComboList = vbNullString
            Return True
        End If

    End Function

#End Region

#Region " Wave Tee and Method "

    ''' <summary>
    ''' Rebuilds the tee choices for the round. A 9-hole round offers only the assigned tee and
    ''' Shotgun; an 18-hole round offers the 1st/10th variants and Shotgun. Shotgun is always added
    ''' last, which PopulatePairingInfo relies on. The previous value is kept when it is still
    ''' offered; otherwise the first item is selected.
    ''' </summary>
    Private Sub PopulateWaveTeeCombo(ByVal b9 As Boolean)
        With cboTee
            Dim strCurrentValue As String = .Value
            .BeginUpdate()
            .Items.Clear()

            If b9 Then
                .AddItem("Assigned Tee", BusinessLayer.TPPPairingWaveTee.Tee1.ToString)
            Else
                .AddItem("1st", BusinessLayer.TPPPairingWaveTee.Tee1.ToString)
                .AddItem("10th", BusinessLayer.TPPPairingWaveTee.Tee10.ToString)
                .AddItem("1st/10th", BusinessLayer.TPPPairingWaveTee.Tee1_10.ToString)
                .AddItem("10th/1st", BusinessLayer.TPPPairingWaveTee.Tee10_1.ToString)
            End If
            .AddItem("Shotgun", BusinessLayer.TPPPairingWaveTee.Shotgun.ToString)

            If .FindItem(strCurrentValue) Is Nothing Then
                .SelectedIndex = 0
            Else
                .Value = strCurrentValue
            End If

            .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' Called once from SetupForm. The method choice only matters for split-tee starts; see
    ''' cboTee_SelectedIndexChanged.
    ''' </summary>
    Private Sub PopulateWaveMethodCombo()
        With cboMethod
            .AddItem("Alternate", BusinessLayer.TPPPairingWaveMethod.Alternate.ToString)
            .AddItem("High", BusinessLayer.TPPPairingWaveMethod.High.ToString)
            .AddItem("Low", BusinessLayer.TPPPairingWaveMethod.Low.ToString)
            .AddItem("N", BusinessLayer.TPPPairingWaveMethod.N.ToString)
            .AddItem("U", BusinessLayer.TPPPairingWaveMethod.U.ToString)
        End With
    End Sub

    ''' <summary>
    ''' Converts the combo's stored enum name back to the enum. With nothing selected, the function
    ''' returns the enum's zero value.
    ''' </summary>
    Private Function GetWaveTee() As BusinessLayer.TPPPairingWaveTee
        If cboTee.SelectedIndex > -1 Then
            Return CType([Enum].Parse(GetType(BusinessLayer.TPPPairingWaveTee), cboTee.Value), Integer)
        End If
    End Function

    ''' <summary>
    ''' Same conversion for the start method; with no method selected the enum's zero value is
    ''' returned.
    ''' </summary>
    Private Function GetWaveMethod() As BusinessLayer.TPPPairingWaveMethod
        If cboMethod.SelectedIndex > -1 Then
            Return CType([Enum].Parse(GetType(BusinessLayer.TPPPairingWaveMethod), cboMethod.Value), Integer)
        End If
    End Function

#End Region

#Region " Flight Order Grid "

    ''' <summary>
    ''' Places the move up and move down buttons directly under grdFlightOrder, each half the grid's
    ''' width, so they follow the grid when it resizes.
    ''' </summary>
    Private Sub SizeFlightOrder()
        With Me.cmdMoveUp
            .Location = New Point(grdFlightOrder.Left, grdFlightOrder.Bottom)
            .Width = grdFlightOrder.Width \ 2
        End With
        With Me.cmdMoveDown
            .Location = New Point(grdFlightOrder.Left + (grdFlightOrder.Width \ 2), grdFlightOrder.Bottom)
            .Width = grdFlightOrder.Width \ 2
        End With
        GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdFlightOrder, 1)
    End Sub

    ''' <summary>
    ''' grdFlightOrder is a read-only list with no fixed rows, so grid row numbers equal positions
    ''' in the round's MatchGroupRounds. The hidden ID and consolation columns let rows be matched
    ''' back to entries.
    ''' </summary>
    Private Sub SetupFlightOrderGrid()
        Const nColFlightID As Integer = GARMEREXGridFlightOrder.FlightID
        Const nColConsolation As Integer = GARMEREXGridFlightOrder.Consolation
        Const nColFlightName As Integer = GARMEREXGridFlightOrder.FlightName

        With grdFlightOrder
            .Redraw = False
            .Cols.Count = mc_nColsFlightOrder
            .Cols.Fixed = 0
            .Rows.Fixed = 0
            .Rows.Count = 0

            .ExtendLastCol = True

            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.ListBox
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None

            With .Styles.Focus
                .BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
                .ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)
            End With

            With .Cols(nColFlightID)
                .DataType = GetType(System.Int32)
                .Visible = False
            End With

            With .Cols(nColConsolation)
                .DataType = GetType(System.Boolean)
                .Visible = False
            End With

            With .Cols(nColFlightName)
                .DataType = GetType(System.String)
                .Caption = "Flight Order"
                .Style.WordWrap = True
            End With

            SizeFlightOrder()
            .Redraw = True
        End With
    End Sub

#End Region

#End Region

#Region " ROUND LOGIC "

    ''' <summary>
    ''' Rounds a flight needs for the current type. Round robin rounds the members up to even and
    ''' subtracts one, so 5 or 6 members need 5. Match uses every round remaining from the first
    ''' match round when Use All Rounds is checked; otherwise it uses ceil(log2 members), so 5 gives
    ''' 3 and 9 gives 4. League uses every remaining round. Zero members give 0, except Match with
    ''' Use All Rounds, where empty flights still fill every round.
    ''' </summary>
    Private Function GetRoundCount(ByVal nMembers As Integer) As Integer

        If nMembers = 0 Then
            If Not m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match OrElse Not chkAllRounds.Checked Then
                Return 0
            End If
        End If

        Select Case m_nMGType
            Case BusinessLayer.TPPMatchGroupTypes.RoundRobin
                If nMembers Mod 2 = 1 Then
                    nMembers += 1
                End If
                Return nMembers - 1
            Case BusinessLayer.TPPMatchGroupTypes.Match
                If chkAllRounds.Checked Then
                    ' m_objRounds.Count - m_nFirstRound counts every round from the first match
                    ' round onward: 8 rounds with the first match round at index 2 gives 6.
                    Return m_objRounds.Count - m_nFirstRound
                End If
                Return System.Convert.ToInt32(Math.Ceiling(Math.Log(nMembers) / Math.Log(2)))
            Case BusinessLayer.TPPMatchGroupTypes.League
                Return m_objRounds.Count - m_nFirstRound
        End Select

    End Function

    ''' <summary>
    ''' True when the flight plays its 36-hole final in the given wizard round. For a
    ''' last-round-finish flight that is the last overall round (m_nRoundCount); otherwise it is the
    ''' flight's own last round from GetRoundCount.
    ''' </summary>
    Private Function DoesFlightPlay36InRound(ByVal nRound As Integer, ByVal nFlightID As Integer) As Boolean

        If FlightSetupFinal36(nFlightID) Then
            If FlightSetupLastRound(nFlightID) Then
                Return (nRound = m_nRoundCount)
            Else
                Dim nMembers As Integer = GetFlightMemberCount(nFlightID)
                Dim nRoundCount As Integer = GetRoundCount(nMembers)
                Return (nRound = nRoundCount)
            End If
        End If

    End Function

    ''' <summary>
    ''' Decides whether the flight's main or consolation bracket plays in a 1-based wizard round.
    ''' Without last-round finish, rounds count from 1: a flight needing 3 rounds plays rounds 1 to
    ''' 3, its first-round consolation plays 2 to 3, and a third-place match plays only in 3. With
    ''' last-round finish, the rounds are aligned to end at m_nRoundCount: with 5 rounds overall,
    ''' the main bracket plays 3 to 5 and a first-round consolation plays 4 to 5.
    ''' </summary>
    Private Function DoesFlightPlayInRound(ByVal nRound As Integer, ByVal nFlightID As Integer, ByVal bConsolation As Boolean) As Boolean

        Dim bPlays As Boolean
        Dim nConsolationMethod As BusinessLayer.TPPMatchPlayConsolationMethod = FlightSetupConsolation(nFlightID)

        ' Consolation entries are rejected outright when the flight's consolation method is None.
        If nConsolationMethod = BusinessLayer.TPPMatchPlayConsolationMethod.None AndAlso bConsolation Then
            bPlays = False
        Else
            Dim bLastRoundFinish As Boolean = FlightSetupLastRound(nFlightID)
            Dim nMembers As Integer = GetFlightMemberCount(nFlightID)
            Dim nRoundCount As Integer = GetRoundCount(nMembers)

            If bLastRoundFinish Then
                If bConsolation Then
                    Select Case nConsolationMethod
                        Case BusinessLayer.TPPMatchPlayConsolationMethod.FirstRound
                            nRoundCount -= 1
                            bPlays = (nRound >= m_nRoundCount - nRoundCount + 1)
                        Case BusinessLayer.TPPMatchPlayConsolationMethod.ThirdPlaceMatch
                            bPlays = (nRound = m_nRoundCount)
                    End Select
                Else
                    bPlays = (nRound >= m_nRoundCount - nRoundCount + 1)
                End If
            Else
                If bConsolation Then
                    Select Case nConsolationMethod
                        Case BusinessLayer.TPPMatchPlayConsolationMethod.FirstRound
                            bPlays = (nRound <= nRoundCount AndAlso nRound >= 2)
                        Case BusinessLayer.TPPMatchPlayConsolationMethod.ThirdPlaceMatch
                            bPlays = (nRound = nRoundCount)
                    End Select
                Else
                    bPlays = (nRound <= nRoundCount)
                End If
            End If
        End If

        Return bPlays

    End Function

#Region " Match Group Round Membership "

    ''' <summary>
    ''' Linear search for the flight's match group of the given type; returns Nothing when there is
    ''' none yet.
    ''' </summary>
    Private Function FindMatchGroup(ByVal nFlightID As Integer, ByVal nType As BusinessLayer.TPPMatchGroupTypes) As BusinessLayer.CMatchGroup
        Dim objMatchGroup As BusinessLayer.CMatchGroup
        For Each objMatchGroup In m_objMatchGroups
            If objMatchGroup.FlightID = nFlightID AndAlso objMatchGroup.MatchType = nType Then
                Return objMatchGroup
            End If
        Next
    End Function

    ''' <summary>
    ''' Turns a round's ordered flight entries into the business flight list that CPairings.Add
    ''' takes, each entry becoming the match group round it plays. Consolation entries read the
    ''' consolation match group at the entry's Round index, whatever the consolation method. Other
    ''' entries read the match group of the wizard's type. It runs after BuildMatches and the reload
    ''' of m_objMatchGroups, so the groups and their rounds exist.
    ''' </summary>
    Private Function RoundInfoFlightList(ByVal objRoundInfo As RoundInformation) As BusinessLayer.CFlightList
        Dim objFlightList As New BusinessLayer.CFlightList(m_objFG)

        Dim objFlightInfo As FlightInformation
        Dim objMatchgroupRound As BusinessLayer.CMatchGroupRound
        For Each objFlightInfo In objRoundInfo.MatchGroupRounds
            If objFlightInfo.Consolation = True Then
                Dim objConsolation As BusinessLayer.CMatchGroup
                objConsolation = FindMatchGroup(objFlightInfo.Flight.FlightID, BusinessLayer.TPPMatchGroupTypes.Consolation)
                Dim objMatchPlay As BusinessLayer.CMatchGroup
                objMatchPlay = FindMatchGroup(objFlightInfo.Flight.FlightID, BusinessLayer.TPPMatchGroupTypes.Match)
                Select Case objMatchPlay.ConsolationMethod
                    Case BusinessLayer.TPPMatchPlayConsolationMethod.FirstRound
                        objMatchgroupRound = objConsolation.Rounds(objFlightInfo.Round)
                    Case BusinessLayer.TPPMatchPlayConsolationMethod.ThirdPlaceMatch
                        objMatchgroupRound = objConsolation.Rounds(objFlightInfo.Round)
                    Case BusinessLayer.TPPMatchPlayConsolationMethod.None
                        objMatchgroupRound = objConsolation.Rounds(objFlightInfo.Round)
                End Select
            Else
                Dim objMatchGroup As BusinessLayer.CMatchGroup
                objMatchGroup = FindMatchGroup(objFlightInfo.Flight.FlightID, m_nMGType)
                objMatchgroupRound = objMatchGroup.Rounds(objFlightInfo.Round)
            End If
            objFlightList.Add(objMatchgroupRound)
        Next

        Return objFlightList

    End Function

#End Region

#Region " Match Group Setup "

    ''' <summary>
    ''' Finishes the wizard. BuildMatches creates or updates every flight's match group (progress 0
    ''' to 20%). The match groups are then reloaded, and each stored round becomes one pairing with
    ''' one wave, which is then built (progress 20 to 100%). It returns False only when BuildMatches
    ''' stops, and in that case no pairing is touched.
    ''' </summary>
    Private Function CreateMatchesAndPairings() As Boolean
        Dim bOK As Boolean

        SetWaitCursor(True)
        Dim objProgress As New CTPPEngineProgress(0, 0)
        bOK = BuildMatches(objProgress)

        If bOK Then
            m_objMatchGroups.Load()
            SetProgressBar("Matches Created", 20)

            Dim objPairings As BusinessLayer.CPairings = modGlobals.g_objTournament.Pairings
            Dim bFirst As Boolean

            bFirst = True
            objProgress.StartPct = 20
            objProgress.EndPct = 20

            Dim objRoundInfo As RoundInformation
            Dim objRound As BusinessLayer.CTournamentRound
            Dim nFlightGroupPosition As Integer
            Dim nRound As Integer
            For nRound = 0 To m_objRoundList.Count - 1
                objRoundInfo = m_objRoundList.Item(nRound)
                ' Wizard round positions are zero-based here and are offset by m_nFirstRound to
                ' reach the tournament round.
                objRound = m_objRounds.Item(nRound + m_nFirstRound)
                objProgress.StartPct = objProgress.EndPct
                ' Each round takes an equal share of the remaining 80%: with 4 rounds the end
                ' points are 40, 60, 80 and 100.
                objProgress.EndPct = 20 + System.Convert.ToInt32(80 * (CDbl(nRound + 1) / CDbl(m_objRoundList.Count)))

                If chkRotate.Checked Then
                    ' With rotate checked, the flight group position passed to the pairing
                    ' advances every second round: rounds 0 and 1 use 0, rounds 2 and 3 use 1, and
                    ' so on.
                    nFlightGroupPosition = nRound \ 2
                Else
                    nFlightGroupPosition = 0
                End If

                Dim objRound1Info As RoundInformation
                objRound1Info = objRoundInfo

                'Here we combine round robin flights so that groups of differnt sizes can be blasted together
                Dim objFlightList As BusinessLayer.CFlightList
                objFlightList = RoundInfoFlightList(objRoundInfo)

                If objFlightList.Count > 0 Then

                    Dim objCourseSide As BusinessLayer.CFlight.CourseSideInfo
                    ' The course and side come from the round's first flight.
                    ' ValidateFlightsSelected has already required every flight in a round to
                    ' share one course, so one pairing can hold them all.
                    objCourseSide = GetCourseSideInfo(objRound1Info.MatchGroupRounds.Item(0).Flight.FlightID, objRound.TournamentRoundID)

                    ' A round whose first flight has course ID 0 gets no pairing.
                    If objCourseSide.TournamentCourseID > 0 Then
                        Dim objCourse As BusinessLayer.CTournamentCourse
                        objCourse = m_objCourses.Find(objCourseSide.TournamentCourseID, BusinessLayer.TPPTournamentCourseFind.ID)
                        Dim objPairing As BusinessLayer.CPairing
                        Dim objFlightItem As BusinessLayer.CFlightListItem

                        'Blow away any pairing for this same tournamentround,tourneycourse,
                        ' and flightid.  This is done so that blasting for a flight during the same
                        ' round foes not leave old pairings.  This can happen if Round Robin flight group are
                        ' given diofferent play dates or different tournament course assignments.
                        'Note that flights with common sizes will be combined-but they should be run
                        ' though blasting at the same time since they can get paired together.
                        '********************
                        For Each objFlightItem In objFlightList
                            objPairing = objPairings.Find(objRound, objCourse, objFlightItem.Flight)
                            If Not objPairing Is Nothing Then
                                objPairings.Remove(objPairing.PairingID)
                            End If
                            objPairing = Nothing
                        Next
                        '*******************

                        objPairing = objPairings.Add(objRound1Info.GroupSize, objRound.DatePlayedBegin, True, objRound, objCourse, objFlightList, 0, 0, nFlightGroupPosition)


                        ' One wave per round, using the settings saved from the Wave page. Time36
                        ' only carries a value when the round has a 36-hole final.
                        Dim objWaves As BusinessLayer.CPairingWaves = objPairing.Waves
                        objWaves.Add(1, objRound1Info.Interval1, objRound1Info.Interval2, objRound1Info.StartersTime, 0, objRound1Info.Tee, objRound1Info.Time, objRound1Info.Method, objRound1Info.Reverse, objRound1Info.Time36)

                        If objRound1Info.Tee = BusinessLayer.TPPPairingWaveTee.Shotgun Then
                            ' Shotgun starts also need the front, back and total group counts
                            ' gathered by SetRoundGroupCount, so they are copied into the wave
                            ' just added.
                            objRoundInfo.WavesInfo.CopyToWave(objWaves.Item(0))
                        End If
                        objPairing.BuildPairings(False)


                        If bFirst Then
                            bFirst = False
                            modPairingFunctions.PairingIDLastUsed = objPairing.PairingID
                        End If
                    End If

                End If

            Next

        End If

        objProgress.Dispose()
        objProgress = Nothing

        SetWaitCursor(False)

        Return bOK

    End Function

    ''' <summary>
    ''' Creates or updates one match group per row of grdFlightConfigure from that row's settings,
    ''' then builds its matches. With qualifying scores checked, bye statistics for the flight group
    ''' are gathered first for the first match round; a Nothing result aborts and returns False
    ''' before any group changes. Progress moves from the incoming EndPct up to 20% in equal steps
    ''' per flight.
    ''' </summary>
    Private Function BuildMatches(ByVal objProgress As CTPPEngineProgress) As Boolean
        SetWaitCursor(True)

        Dim objFlightGroupRoundRobinSetup As BusinessLayer.CRoundRobinSetup
        Dim nConsolationMethod As BusinessLayer.TPPMatchPlayConsolationMethod
        Dim bFinal36 As Boolean
        Dim nByes As Integer
        Dim bOK As Boolean = True
        Dim objByeInfo As CGroupStatistics

        With grdFlightConfigure
            Dim nFlightsCreate As Integer = .Rows.Count - .Rows.Fixed
            Dim nFlightID As Integer
            Dim objFlight As BusinessLayer.CFlight
            Dim nRow As Integer

            'Before proceeding, check for tournament group byes.  Only 
            'personal quals have been created so far-so byes will prevent
            ' any so we need to check for them here.  Note that the
            ' actual match reconciliation is down during the pairing
            ' engine during personal match oredr assignment 
            '***************************
            If chkQS.Checked AndAlso .Rows.Count > .Rows.Fixed Then
                ' Bye statistics are taken for the flight group of the first row's flight; every
                ' row comes from the same selected group.
                nFlightID = FlightSetupFlightIDFromRow(.Rows.Fixed)
                objFlight = m_objFlights.Find(nFlightID)
                Dim objFlightGroup As BusinessLayer.CFlightGroup
                objFlightGroup = objFlight.FlightGroup
                objByeInfo = modMatchFunctions.MatchGroupQualifyingScoreStats(m_objRounds, m_objRounds.Item(m_nFirstRound).Round, objFlightGroup)
                bOK = Not (objByeInfo Is Nothing)
            End If
            '********************************
            'If all clear-proceed
            If bOK Then
                Dim objMatchGroup As BusinessLayer.CMatchGroup
                Dim nMatchGroupSize As Integer
                Dim bUseTBD As Boolean
                Dim bLastRoundFinish As Boolean
                Dim nRoundCount2 As Integer
                For nRow = .Rows.Fixed To .Rows.Count - 1

                    objProgress.StartPct = objProgress.EndPct
                    ' Evenly spaced up to 20: with 4 flights the end points are 5, 10, 15 and 20.
                    objProgress.EndPct = System.Convert.ToInt32((20 / nFlightsCreate) * ((nRow - .Rows.Fixed) + 1))

                    nFlightID = FlightSetupFlightIDFromRow(nRow)
                    objFlight = m_objFlights.Find(nFlightID)

                    'paramters common to all
                    bUseTBD = FlightSetupUseTBD(nFlightID)
                    bLastRoundFinish = FlightSetupLastRound(nFlightID)

                    'parameters unique to irregular match types
                    Select Case m_nMGType
                        Case BusinessLayer.TPPMatchGroupTypes.RoundRobin, BusinessLayer.TPPMatchGroupTypes.League
                            objFlightGroupRoundRobinSetup = FlightSetupDistribution(nFlightID)
                            nConsolationMethod = BusinessLayer.TPPMatchPlayConsolationMethod.None
                            bFinal36 = False
                            ' Byes apply to League only; round robin always uses 0.
                            If m_nMGType = BusinessLayer.TPPMatchGroupTypes.RoundRobin Then
                                nByes = 0
                            Else
                                nByes = FlightSetupByes(nFlightID)
                            End If
                        Case BusinessLayer.TPPMatchGroupTypes.Match
                            nConsolationMethod = FlightSetupConsolation(nFlightID)
                            bFinal36 = FlightSetupFinal36(nFlightID)
                            objFlightGroupRoundRobinSetup = Nothing
                            nByes = 0
                    End Select

                    objMatchGroup = FindMatchGroup(nFlightID, m_nMGType)

                    'Supports weekly matchplay and round robins
                    '*******************************
                    nRoundCount2 = m_objRounds.Count - m_nFirstRound
                    ' nRoundCount2 counts the rounds from the first match round onward. With Use
                    ' All Rounds, a match bracket is sized to fill them, so 3 rounds give 2^3 = 8
                    ' places; otherwise a size of 0 is passed.
                    If m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match AndAlso chkAllRounds.Checked Then
                        nMatchGroupSize = System.Convert.ToInt32(Math.Pow(2, nRoundCount2))
                    Else
                        nMatchGroupSize = 0
                    End If
                    '********************************

                    If objMatchGroup Is Nothing Then
                        objMatchGroup = m_objMatchGroups.Add(objFlight.Name, objFlight, m_nMGType, nMatchGroupSize, nConsolationMethod, False, bFinal36, bUseTBD, nByes, bLastRoundFinish, objFlightGroupRoundRobinSetup, True)
                    Else
                        ' An existing group is updated in place rather than replaced. Only the
                        ' settings of the current type change; the others keep their stored
                        ' values.
                        With objMatchGroup
                            Select Case m_nMGType
                                Case BusinessLayer.TPPMatchGroupTypes.RoundRobin, BusinessLayer.TPPMatchGroupTypes.League
                                    .RoundRobinSetup = objFlightGroupRoundRobinSetup
                                Case BusinessLayer.TPPMatchGroupTypes.Match
                                    .ConsolationMethod = nConsolationMethod
                                    .Final36 = bFinal36
                            End Select
                            .UseTBD = bUseTBD
                            .LastRoundFinish = bLastRoundFinish
                            .MatchSize = nMatchGroupSize
                            .MatchType = m_nMGType
                            .Name = objFlight.Name
                            .Byes = nByes
                            .Update(True)
                        End With
                    End If
                    ' Matches are rebuilt for every flight, new or updated. Qualifying-score byes
                    ' are then applied with the statistics gathered above, which are Nothing when
                    ' qualifying scores are off.
                    objMatchGroup.BuildMatches()
                    modMatchFunctions.MatchGroupQualifyingScoreSet(objByeInfo, objMatchGroup)

                Next

            End If
        End With

        SetWaitCursor(False)

        Return bOK

    End Function

#End Region

    ''' <summary>
    ''' Member count cached by SetFlightMemberCounts. A flight missing from the table converts from
    ''' Nothing to 0.
    ''' </summary>
    Private Function GetFlightMemberCount(ByVal nFlightID As Integer) As Integer
        Return System.Convert.ToInt32(m_objHashFlightCount(nFlightID))
    End Function

    ''' <summary>
    ''' Course and side chosen for the flight in one tournament round by SetupFlightRoundCourses,
    ''' looked up with the FlightRoundCoursesKey key.
    ''' </summary>
    Private Function GetCourseSideInfo(ByVal nFlightID As Integer, ByVal nTournamentRoundID As Integer) As BusinessLayer.CFlight.CourseSideInfo
        Return CType(m_objHashFlightRoundCourse(FlightRoundCoursesKey(nFlightID, nTournamentRoundID)), BusinessLayer.CFlight.CourseSideInfo)
    End Function

#End Region

#Region " VALIDATION AND SETUP "

    ''' <summary>
    ''' Checks three things before the Wave page opens. The tournament must have enough rounds for
    ''' the longest flight, and every selected flight must have members (waived for Match with Use
    ''' All Rounds). In each round, all selected flights must play on one course, and in 9-hole
    ''' rounds no flight may be spread across both sides. The first problem found shows one warning
    ''' and returns False.
    ''' </summary>
    Private Function ValidateFlightsSelected() As Boolean
        Dim nMaxRounds As Integer = m_objRounds.Count - m_nFirstRound
        ' m_nRoundCount is the most rounds any selected flight needs; for example, 5 needed with
        ' only 4 remaining rounds fails here.
        If nMaxRounds < m_nRoundCount Then
            Dim sbMessage As New System.Text.StringBuilder
            With sbMessage
                .Append(m_nRoundCount)
                .Append(" rounds are required to build these pairings.  There are only ")
                .Append(nMaxRounds)
                Select Case m_nMGType
                    Case BusinessLayer.TPPMatchGroupTypes.RoundRobin
                        .Append(" round robin")
                    Case BusinessLayer.TPPMatchGroupTypes.Match
                        .Append(" match play")
                    Case BusinessLayer.TPPMatchGroupTypes.League
                        .Append(" league play")
                End Select
                .Append(" rounds available.  Please use Tournament Basic Setup to add more rounds.")
                MessageBox.Show(.ToString, "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End With
            Return False
        End If

        Dim bOK As Boolean = True

        ' Zero-member flights are allowed only when every round is filled anyway, because
        ' GetRoundCount then does not depend on members.
        If Not (m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match AndAlso chkAllRounds.Checked) Then
            Dim nPos As Integer
            Dim nFlightID As Integer
            For nPos = 0 To gsFlight.Selected.Count - 1
                nFlightID = FlightSelectionFlightID(nPos)
                If GetFlightMemberCount(nFlightID) = 0 Then
                    bOK = False
                    Dim objFlight As BusinessLayer.CFlight
                    objFlight = m_objFlights.Find(nFlightID)
                    MessageBox.Show(String.Format("{0} has 0 members.  Please add at least one member and try again.", objFlight.Name), "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit For
                End If
            Next
        End If

        If bOK Then
            Dim nPos As Integer
            Dim nFlightID As Integer
            Dim objCourseSide As BusinessLayer.CFlight.CourseSideInfo
            For nPos = m_nFirstRound To m_objRounds.Count - 1
                Dim objRound As BusinessLayer.CTournamentRound
                objRound = m_objRounds.Item(nPos)
                Dim nCourse As Integer = -1
                ' In 9-hole rounds, a flight whose side reads Side18 is reported as having members
                ' on both sides.
                Dim bSideAFront As Boolean = (objRound.RoundLength = Infrastructure.TPPRoundLengths.Holes9)


                Dim nFlight As Integer
                For nFlight = 0 To gsFlight.Selected.Count - 1
                    nFlightID = FlightSelectionFlightID(nFlight)

                    Dim strKey As String
                    strKey = FlightRoundCoursesKey(nFlightID, objRound.TournamentRoundID)

                    ' Only flights that play this round have an entry in the course map; the
                    ' others are skipped.
                    If m_objHashFlightRoundCourse.ContainsKey(strKey) Then
                        objCourseSide = GetCourseSideInfo(nFlightID, objRound.TournamentRoundID)
                        ' A course ID of 0 from UniqueTournamentCourseInfo is reported as members
                        ' on several courses.
                        If objCourseSide.TournamentCourseID = 0 Then
                            Dim sbMessage As New System.Text.StringBuilder
                            With sbMessage
                                Dim objFlight As BusinessLayer.CFlight = m_objFlights.Find(nFlightID)
                                .Append(objFlight.Name)
                                .Append(" has members playing on multiple courses during ")
                                .Append(RoundDescription(objRound))
                                .Append(".  Please use Reassign Tees to make sure each flight member plays on the same course during a round.")
                                MessageBox.Show(.ToString, "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End With
                            bOK = False
                            Exit For
                        ElseIf nCourse = -1 Then
                            nCourse = objCourseSide.TournamentCourseID
                        ElseIf Not nCourse = objCourseSide.TournamentCourseID Then
                            Dim sbMessage As New System.Text.StringBuilder
                            With sbMessage
                                Dim objFlight As BusinessLayer.CFlight = m_objFlights.Find(nFlightID)
                                .Append("For a given round, each flight must play on the same course.  ")
                                .Append(RoundDescription(objRound))
                                .Append(" has flight members playing on more than one course.  Please use Reassign Tees to make sure each flight member plays on the same course during a round.")
                                MessageBox.Show(.ToString, "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End With
                            bOK = False
                            Exit For
                        End If
                    End If

                    ' A-team, B-team,C-team ...
                    ' Each specific team should play on exactly one side of the 9-hole course.  

                    'Do not let User create round robin, A,B,C,etc..,(no side indicated) flights having members on bich sides of the same course in the same round
                    If bOK AndAlso m_objHashFlightRoundCourse.ContainsKey(strKey) Then
                        If bSideAFront AndAlso objCourseSide.Side = GARMEREX.TPP.Infrastructure.TPPSide.Side18 Then
                            Dim sbMessage As New System.Text.StringBuilder
                            With sbMessage
                                Dim objFlight As BusinessLayer.CFlight = m_objFlights.Find(nFlightID)
                                .Append("For a given round, the players in ")
                                .Append(objFlight.Name)
                                .Append(" must play on the same side of the golf course.  ")
                                .Append(RoundDescription(objRound))
                                .Append(" has flight members playing on both sides.  Please use Reassign Tees to make sure each flight member plays on the same side of the golf course during a round.")
                                MessageBox.Show(.ToString, "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End With
                            bOK = False
                            Exit For
                        End If
                    End If

                Next

                'If we have an error-materminate the search
                If bOK = False Then
                    Exit For
                End If
            Next

        End If

        Return bOK

    End Function

    ''' <summary>
    ''' Caches each selected flight's member count by flight ID. It runs when the wizard leaves
    ''' Configure, so every later step, including every GetRoundCount caller, sees counts for the
    ''' current selection.
    ''' </summary>
    Private Sub SetFlightMemberCounts()
        m_objHashFlightCount.Clear()
        Dim i As Integer
        Dim objGroup As GARMEREX.Infrastructure.Controls.Grid.SelectionItems = Me.gsFlight.Selected
        Dim objFG As BusinessLayer.CFlight
        For i = 0 To objGroup.Count - 1
            objFG = m_objFlights.Find(Integer.Parse(objGroup.Item(i, 0).ToString))
            m_objHashFlightCount.Add(objFG.FlightID, objFG.Members.Count)
        Next

    End Sub

    ''' <summary>
    ''' Hashtable key for a flight in a tournament round: flight 12 in round 3 gives "12:3".
    ''' </summary>
    Private Function FlightRoundCoursesKey(ByVal nFlightID As Integer, ByVal nTRID As Integer) As String
        Return nFlightID & ":" & nTRID
    End Function


    ''' <summary>
    ''' Records the course and side each selected flight plays on, for every round from the first
    ''' match round on, but only for rounds the flight actually uses. Without last-round finish
    ''' those are its first N match rounds; with it, its last N. Empty flights have no members to
    ''' derive a course from, so they fall back to the round's men's or women's tee course and side,
    ''' depending on the tournament's gender.
    ''' </summary>
    Private Sub SetupFlightRoundCourses()
        m_objHashFlightRoundCourse.Clear()
        'Setup for all rounds for which a flight is active

        Dim bLastRoundFinish As Boolean
        Dim nFlightID As Integer
        ' Index of the last tournament round, used to count rounds back from the end.
        Dim nFlightGroups As Integer = m_objRounds.Count - 1
        Dim nRoundsActive As Integer
        Dim nMembers As Integer
        Dim bRoundUsed As Boolean
        Dim nRoundCount As Integer
        Dim objFlight As BusinessLayer.CFlight
        For nPos As Integer = m_nFirstRound To m_objRounds.Count - 1
            Dim objRound As BusinessLayer.CTournamentRound
            objRound = m_objRounds.Item(nPos)

            nRoundsActive = nPos - m_nFirstRound + 1

            For nFlight As Integer = 0 To Me.gsFlight.Selected.Count - 1
                'get information about flight:
                'Flight ID
                nFlightID = FlightSelectionFlightID(nFlight)
                objFlight = m_objFlights.Find(nFlightID)
                'UseAllRounds. True indicates that matches should be played in every available round.
                'False indicates that are to be played according to flight size and (possibly) start round
                bLastRoundFinish = FlightSetupLastRound(nFlightID)
                'total flight members
                nMembers = GetFlightMemberCount(nFlightID)
                'maximum number of rounds required for flight
                nRoundCount = GetRoundCount(nMembers)

                If bLastRoundFinish Then
                    ' Counts from the end: with 6 rounds (indices 0 to 5) and 3 needed, indices 3,
                    ' 4 and 5 pass (3, 2 and 1 from the end) and index 2 does not.
                    bRoundUsed = nFlightGroups - nPos + 1 <= nRoundCount
                Else
                    ' Counts from the first match round: a flight needing 3 rounds uses the first
                    ' three match rounds.
                    bRoundUsed = nRoundsActive <= nRoundCount
                End If

                If bRoundUsed Then

                    Dim objCourseSide As BusinessLayer.CFlight.CourseSideInfo

                    objCourseSide = objFlight.UniqueTournamentCourseInfo(objRound)

                    ' Only empty flights get the fallback. A flight with members and course ID 0
                    ' keeps the 0, so ValidateFlightsSelected can report it.
                    If objCourseSide.TournamentCourseID = 0 AndAlso nMembers = 0 Then
                        Select Case modGlobals.g_objTournament.Gender
                            Case GARMEREX.TPP.Infrastructure.TPPGender.Female
                                objCourseSide.TournamentCourseID = objRound.TeeWomen.TournamentCourse.TournamentCourseID
                                objCourseSide.Side = objRound.SideWomen
                            Case Else
                                objCourseSide.TournamentCourseID = objRound.TeeMen.TournamentCourse.TournamentCourseID
                                objCourseSide.Side = objRound.SideMen
                        End Select

                    End If

                    Dim strKey As String
                    strKey = FlightRoundCoursesKey(nFlightID, objRound.TournamentRoundID)
                    m_objHashFlightRoundCourse.Add(strKey, objCourseSide)
                End If
            Next

        Next

    End Sub

    ''' <summary>
    ''' Stores in m_nRoundCount the most rounds any selected flight needs, which sets how many Wave
    ''' pages the wizard shows; it stays 0 when nothing is selected.
    ''' </summary>
    Private Sub SetupRoundCount()
        Dim nRoundCount As Integer
        Dim nFlightID As Integer
        Dim nMembers As Integer
        Dim nMaxRoundFlightID As Integer
        For nFlights As Integer = 0 To Me.gsFlight.Selected.Count - 1
            nFlightID = FlightSelectionFlightID(nFlights)
            nMembers = GetFlightMemberCount(nFlightID)
            nRoundCount = GetRoundCount(nMembers)
            If nRoundCount > nMaxRoundFlightID Then
                nMaxRoundFlightID = nRoundCount
            End If
        Next
        m_nRoundCount = nMaxRoundFlightID
    End Sub

    ''' <summary>
    ''' Flight ID at a position in the selected list; out-of-range positions return 0.
    ''' </summary>
    Private Function FlightSelectionFlightID(ByVal nPos As Integer) As Integer

        If nPos >= 0 AndAlso nPos < Me.gsFlight.Selected.Count Then
            Return System.Convert.ToInt32(Me.gsFlight.Selected.Item(nPos, 0))
        End If

    End Function

    ''' <summary>
    ''' Loads the chosen group's flights into the available side of gsFlight. Both sides are cleared
    ''' first, so no flight from a previous group stays selected. The data goes in as a 2 by N
    ''' array, row 0 holding IDs and row 1 names, matching the columns from SetupFlightSelection.
    ''' </summary>
    Private Sub PopulateFlightSelection()
        With Me.gsFlight

            .Redraw = False
            .Selected.Clear()
            .Available.Clear()
            m_objFlights = m_objFG.Flights
            Dim objData(1, m_objFlights.Count - 1) As Object
            Dim objFlight As BusinessLayer.CFlight
            For i As Integer = 0 To m_objFlights.Count - 1
                objFlight = m_objFlights(i)
                objData(0, i) = objFlight.FlightID
                objData(1, i) = objFlight.Name
            Next
            .Available.Add(objData, False)
            .Redraw = True
        End With

        Me.Text = mc_szFormTitle

    End Sub

    ''' <summary>
    ''' Defines the two columns of gsFlight: a hidden integer flight ID read by
    ''' FlightSelectionFlightID, then the visible name.
    ''' </summary>
    Private Sub SetupFlightSelection()
        With Me.gsFlight
            .Redraw = False
            Dim sc As GARMEREX.Infrastructure.Controls.Grid.SelectionColumn
            sc = .Columns.Add(GetType(System.Int32))
            sc.Visible = False
            sc = .Columns.Add(GetType(System.String), "Flight")
            .Redraw = True
        End With
    End Sub

#End Region

#Region " FORM SETUP "

    Private Const mc_szFormTitle As String = "Create Matches and Pairings"
    ''' <summary>
    ''' Name offered as the first distribution choice, and used when no setup matches a flight's
    ''' size.
    ''' </summary>
    Private Const mc_szSystemDefaultDistribution As String = "<TPP Default>"
    Private Const mc_nColsFlightSelection As Integer = 2
    Private Const mc_nColsFlightOrder As Integer = 3
    ''' <summary>
    ''' Must equal the number of GARMEREXGridFlightSetup values.
    ''' </summary>
    Private Const mc_nColsSetup As Integer = 10

    ''' <summary>
    ''' Flight group picked in cboFlightGroup; its flights fill gsFlight and its name labels the
    ''' Setup page.
    ''' </summary>
    Private m_objFG As BusinessLayer.CFlightGroup
    Private m_objFlightGroups As BusinessLayer.CFlightGroups
    Private m_objFlights As BusinessLayer.CFlights
    ''' <summary>
    ''' One RoundInformation per Wave page visited, rebuilt from the current round onward whenever
    ''' the user moves forward.
    ''' </summary>
    Private m_objRoundList As New RoundList
    ''' <summary>
    ''' True once a Round Robin, Match or League round exists; cleared when the user goes to
    ''' Reassign Tees instead.
    ''' </summary>
    Private m_bLoaded As Boolean
    Private m_bReassignTees As Boolean
    Private m_objRounds As BusinessLayer.CTournamentRounds
    Private m_objMatchGroups As BusinessLayer.CMatchGroups
    ''' <summary>
    ''' Flight ID to member count, filled by SetFlightMemberCounts.
    ''' </summary>
    Private m_objHashFlightCount As New Hashtable
    ''' <summary>
    ''' "flight:round" key to CourseSideInfo, filled by SetupFlightRoundCourses.
    ''' </summary>
    Private m_objHashFlightRoundCourse As New Hashtable
    Private m_objRRSetups As BusinessLayer.CRoundRobinSetups
    Private m_objCourses As BusinessLayer.CTournamentCourses
    ''' <summary>
    ''' Type of the first match-style round; it decides columns, round counts and which match groups
    ''' are used.
    ''' </summary>
    Private m_nMGType As BusinessLayer.TPPMatchGroupTypes
    Private m_wsStep As WizardSteps
    ''' <summary>
    ''' Most rounds any selected flight needs, from SetupRoundCount; also the number of the last
    ''' Wave page.
    ''' </summary>
    Private m_nRoundCount As Integer
    ''' <summary>
    ''' Current Wave page, 1-based; page 1 maps to tournament round index m_nFirstRound.
    ''' </summary>
    Private m_nRoundPos As Integer
    ''' <summary>
    ''' Index in m_objRounds of the first Round Robin, Match or League round.
    ''' </summary>
    Private m_nFirstRound As Integer

    ''' <summary>
    ''' InitializeComponent must run before SetupForm, because SetupForm configures the designer's
    ''' controls.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        InitializeComponent()

        SetupForm()

    End Sub

    ''' <summary>
    ''' Tells the caller the user chose Reassign Tees instead of continuing; in that case the form's
    ''' controls were not set up.
    ''' </summary>
    Public Function ReassignTees() As Boolean
        Return m_bReassignTees
    End Function

    ''' <summary>
    ''' False when no match-style round exists, when the user went to Reassign Tees, or when no
    ''' flight group is available; the caller can check it before showing the form.
    ''' </summary>
    Public Function LoadedOK() As Boolean
        Return m_bLoaded AndAlso Me.cboFlightGroup.Items.Count > 0
    End Function

    ''' <summary>
    ''' Finds the first Round Robin, Match or League round, which fixes the type and m_nFirstRound.
    ''' For round robin and league it then offers the one-time Reassign Tees prompt, and finally it
    ''' sets up the controls. Earlier rounds of other types make the qualifying-score option
    ''' visible.
    ''' </summary>
    Private Sub SetupForm()

        SetWaitCursor(True)

        m_objRounds = modGlobals.g_objTournament.Rounds
        m_objCourses = modGlobals.g_objTournament.Courses

        'Do not allow flight group form until 1st non team round
        Dim bMatchPlay36 As Boolean
        Dim nPos As Integer
        Dim objRound As BusinessLayer.CTournamentRound
        For Each objRound In m_objRounds
            Select Case objRound.RoundType
                Case BusinessLayer.TPPRoundTypes.RoundRobin, BusinessLayer.TPPRoundTypes.Match, BusinessLayer.TPPRoundTypes.League
                    m_bLoaded = True
                    m_nFirstRound = nPos
                    Select Case objRound.RoundType
                        Case BusinessLayer.TPPRoundTypes.League
                            m_nMGType = BusinessLayer.TPPMatchGroupTypes.League
                        Case BusinessLayer.TPPRoundTypes.Match
                            m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match
                        Case BusinessLayer.TPPRoundTypes.RoundRobin
                            m_nMGType = BusinessLayer.TPPMatchGroupTypes.RoundRobin
                    End Select
                    Exit For
                Case Else
                    ' Any round of another type before the first match-style round sets this flag,
                    ' which controls whether chkQS is shown.
                    bMatchPlay36 = True
            End Select
            nPos += 1
        Next

        'ONE TIME REASSIGN TEES WARNING FOR MG/RR/LP PAIRINGS
        '***********************
        Select Case m_nMGType
            Case BusinessLayer.TPPMatchGroupTypes.RoundRobin, BusinessLayer.TPPMatchGroupTypes.League

                Dim objPref As New GARMEREX.TPP.Infrastructure.TPPPreferences( _
                                        modGlobals.g_objTournament.TournamentID, _
                                        0, _
                                        Me.Name, _
                                        "ReassignWarning", _
                                        vbNullString, _
                                        False)

                ' After the prompt, the preference row is created or set to 1 whatever the answer,
                ' so the prompt appears only once per tournament.
                If objPref.Count = 0 OrElse objPref.Item(0).ValueInteger = 0 Then
                    'Ask user if they want to go to Reassign Tees
                    Dim sbMessage As New System.Text.StringBuilder

                    With sbMessage

                        If m_nMGType = BusinessLayer.TPPMatchGroupTypes.RoundRobin Then
                            .Append("Round Robin Tournaments")
                        Else
                            .Append("League Play")
                        End If
                        .Append(" often require players/teams/flights to be placed on different courses or different sides of the course for each round. In TPP, this is done using 'Reassign Tees' from the 'Course' menu.  Would you like to go to 'Reassign Tees' now?")
                        .Append(vbCrLf)
                        .Append(vbCrLf)
                        .Append("Click 'Yes' to go to Reassign Tees or 'No' to continue to ")
                        If m_nMGType = BusinessLayer.TPPMatchGroupTypes.RoundRobin Then
                            .Append("Round Robin")
                        Else
                            .Append("League Play")
                        End If
                        .Append(" pairings.")

                    End With

                    If MessageBox.Show(sbMessage.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        m_bReassignTees = True
                        ' Clearing m_bLoaded makes LoadedOK false, so the caller can skip showing
                        ' this form.
                        m_bLoaded = False
                        'send them to reassign tees
                        Dim objPlugIn As GARMEREX.TPP.Infrastructure.PlugIn.TPPPlugInServices.AvailablePlugin
                        objPlugIn = modGlobals.g_objPlugInHost.FindPluginByNamespace("GARMEREX.TPP.PlugIns.ReassignTees")
                        objPlugIn.Plugin.Show()
                    End If

                    If objPref.Count = 0 Then
                        objPref.Add(modGlobals.g_objTournament.TournamentID, 0, Me.Name, "ReassignWarning", vbNullString, vbNullString, vbNullString, 1, 0)
                    Else
                        objPref.Item(0).ValueInteger = 1
                    End If
                    objPref.Update()

                End If

        End Select

        'STANDARD LOAD
        '*************************
        If Not m_bReassignTees Then

            Me.chkQS.Visible = bMatchPlay36
            If bMatchPlay36 Then
                Me.chkQS.Checked = MatchGroupQualifyingScore(bMatchPlay36)
            Else
                Me.chkQS.Checked = False
            End If

            'Rotate shotgun holes
            Me.chkRotate.Visible = Not m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match
            If m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match Then
                Me.chkRotate.Checked = False
            End If

            'Use all rounds
            Me.chkAllRounds.Visible = m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match
            If Not m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match Then
                Me.chkAllRounds.Checked = False
            Else
                ' Use All Rounds starts from its stored setting for Match and is forced off for
                ' every other type.
                Me.chkAllRounds.Checked = MatchGroupUseAllRounds(False)
            End If

            PopulateWaveMethodCombo()

            SetupWizardScreen()

            SetupFlightSetupGrid()

            SetupFlightSelection()

            SetupFlightOrderGrid()

            PopulateFlightGroups()

            'IF NO FLIGHT GROUPS PRESENT IN GROUP BUILDING STATS,
            ' ONLY MATCH PLAY HAS FLIGHT GROUPS BEFORE PAIRINGS
            '
            ' ALL OTHER GROUP TYPES HAVE FLIGHT GROUPS AFTER INITIAL PAIRINGS
            '*******************************
            If Not LoadedOK() AndAlso m_bLoaded AndAlso m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match Then
                ' When a Match tournament has no flight groups, the flight-creation dialog is
                ' offered, and the combo is refilled if it returns OK, so LoadedOK can still
                ' succeed.
                Dim objForm As New frmPairingCreateMatchFlight
                If modTPPFunctions.SetupModalDialog(objForm, True) = DialogResult.OK Then
                    PopulateFlightGroups()
                End If
            End If
            '*******************************


            'DONE INSTANTIATING NEW FORM
            If LoadedOK() Then
                m_objMatchGroups = modGlobals.g_objTournament.MatchGroups
                If Not m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match Then
                    ' Distribution setups are only needed by round robin and league.
                    m_objRRSetups = modGlobals.g_objTPP.RoundRobinSetups
                End If
                modGlobals.g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)
            End If
        End If

        SetWaitCursor(False)

    End Sub

#End Region

#Region " Round Setup "

    ''' <summary>
    ''' Builds the RoundInformation for the current Wave page. Stored rounds from this one onward
    ''' are discarded first, so coming back here after Back rebuilds them from the current settings.
    ''' Flights continuing from the previous round keep its order and their Round index goes up by
    ''' one. A continuing flight whose consolation starts this round gets it placed right after the
    ''' main entry, and flights new to this round are appended in selection order.
    ''' </summary>
    Private Sub SetupWaveObject()

        Dim nPos As Integer = 0
        While nPos < Me.m_objRoundList.Count
            ' Rounds numbered at or above the current page are dropped, keeping earlier pages
            ' intact.
            If m_objRoundList.Item(nPos).Round >= m_nRoundPos Then
                m_objRoundList.RemoveAt(nPos)
            Else
                nPos += 1
            End If
        End While

        Dim bFirstRound36 As Boolean

        'Set flight info
        Dim nFlightID As Integer

        'Get list of active flights for the round
        Dim objRound36 As New FlightList
        bFirstRound36 = False
        For nPos = 0 To gsFlight.Selected.Count - 1
            nFlightID = FlightSelectionFlightID(nPos)
            If DoesFlightPlayInRound(m_nRoundPos, nFlightID, False) Then
                ' The whole round offers a 36-hole final time if any playing flight has its final
                ' here.
                bFirstRound36 = bFirstRound36 OrElse DoesFlightPlay36InRound(m_nRoundPos, nFlightID)
                Dim objFlight As BusinessLayer.CFlight
                objFlight = m_objFlights.Find(nFlightID)
                objRound36.Add(New FlightInformation(objFlight, False))
                ' A consolation entry is only considered when the main bracket plays this round.
                If DoesFlightPlayInRound(m_nRoundPos, nFlightID, True) Then
                    objRound36.Add(New FlightInformation(objFlight, True))
                End If
            End If
        Next


        'Get a reference to the previous round if present
        Dim objPrevRound As RoundInformation = Nothing
        ' Page 1 has no previous round and starts from saved preferences.
        If Not m_nRoundPos = 1 Then
            objPrevRound = m_objRoundList.Find(m_nRoundPos - 1)
        End If

        'Create the round information
        Dim objRound As RoundInformation
        If objPrevRound Is Nothing Then
            Dim objPref As CPreferencesPairings
            Select Case m_nMGType
                Case BusinessLayer.TPPMatchGroupTypes.Match, BusinessLayer.TPPMatchGroupTypes.Consolation
                    objPref = New CPreferencesPairings(CPreferencesPairings.RoundType.Match)
                Case BusinessLayer.TPPMatchGroupTypes.League
                    objPref = New CPreferencesPairings(CPreferencesPairings.RoundType.LeaguePlay)
                Case BusinessLayer.TPPMatchGroupTypes.RoundRobin
                    objPref = New CPreferencesPairings(CPreferencesPairings.RoundType.RoundRobin)
            End Select

            objRound = New RoundInformation(m_nRoundPos, bFirstRound36, objPref)
        Else
            objRound = New RoundInformation(m_nRoundPos, bFirstRound36, objPrevRound)
        End If

        If Not objPrevRound Is Nothing Then
            'populate with index information
            With objPrevRound

                Dim objFlightGroupRound As FlightInformation
                For Each objFlightGroupRound In .MatchGroupRounds
                    nFlightID = objFlightGroupRound.Flight.FlightID
                    Dim bConsolation As Boolean = objFlightGroupRound.Consolation

                    Dim objFlightInfoFirst As FlightInformation
                    objFlightInfoFirst = objRound36.Find(nFlightID, bConsolation)

                    If Not objFlightInfoFirst Is Nothing Then

                        ' Continuing entries move one round further into their match group.
                        objFlightInfoFirst.Round = objFlightGroupRound.Round + 1
                        objRound.MatchGroupRounds.Add(objFlightInfoFirst)
                        objRound36.Remove(nFlightID, bConsolation)

                        'if first round and this flight plays in round two,round 2 play a 18 hole final
                        Dim objFlightInfoSecond As FlightInformation
                        objFlightInfoSecond = objRound36.Find(nFlightID, True)
                        If Not bConsolation AndAlso Not objFlightInfoSecond Is Nothing Then

                            ' Added only when the previous round had no consolation entry for this
                            ' flight, so the consolation bracket starts in this round.
                            If .MatchGroupRounds.Find(nFlightID, True) Is Nothing Then
                                objRound.MatchGroupRounds.Add(objFlightInfoSecond)
                                objRound36.Remove(nFlightID, True)
                            End If

                        End If
                    End If
                Next
            End With
        End If

        'Add New Flights In
        Dim objFlightInfo As FlightInformation
        ' Whatever was not matched to the previous round is new this round and goes at the end.
        For Each objFlightInfo In objRound36
            objRound.MatchGroupRounds.Add(objFlightInfo)
        Next

        m_objRoundList.Add(objRound, m_nRoundPos)

        ' Group counts must be ready before SaveWaveInformation sets up a shotgun start.
        SetRoundGroupCount(objRound)

    End Sub

    ''' <summary>
    ''' Estimates how many groups each flight fields in this round and totals them into WavesInfo,
    ''' overall and for front and back, for shotgun starts. Round robin and league use half the
    ''' members rounded up, so 7 gives 4. Match starts from a bracket of 2^rounds: 5 members give 8,
    ''' so round 1 has 8 - 5 = 3 byes and 8 \ 2 - 3 = 1 group (4 with TBD), and round 2 has 8 \ 4 =
    ''' 2. Sides other than front or back count only toward the total.
    ''' </summary>
    Private Sub SetRoundGroupCount(ByVal objRound As RoundInformation)
        Dim nSideTotal As Integer
        Dim nFrontTotal As Integer
        Dim nBackTotal As Integer
        Dim nGroupCount As Integer
        Dim nPairingMembers As Integer
        Dim nPairingMembers2 As Integer
        Dim nByes2 As Integer
        Dim nFlightID As Integer
        Dim objFlight2 As BusinessLayer.CFlight.CourseSideInfo

        ' Wizard rounds are 1-based, so round 1 maps to m_objRounds index m_nFirstRound.
        Dim objTRound As BusinessLayer.CTournamentRound = m_objRounds(objRound.Round - 1 + m_nFirstRound)

        Dim objFlightInfo As FlightInformation
        For Each objFlightInfo In objRound.MatchGroupRounds
            nFlightID = objFlightInfo.Flight.FlightID
            nPairingMembers = GetFlightMemberCount(nFlightID)

            ' Develop final round number or round number we are actively looking at
            nPairingMembers2 = GetRoundCount(nPairingMembers)

            objFlight2 = GetCourseSideInfo(nFlightID, objTRound.TournamentRoundID)

            Select Case m_nMGType
                Case BusinessLayer.TPPMatchGroupTypes.League, BusinessLayer.TPPMatchGroupTypes.RoundRobin
                    nGroupCount = nPairingMembers
                    If nGroupCount Mod 2 = 1 Then
                        nGroupCount += 1
                    End If
                    nGroupCount \= 2
                Case BusinessLayer.TPPMatchGroupTypes.Match
                    nGroupCount = System.Convert.ToInt32(Math.Pow(2, nPairingMembers2))
            End Select

            If m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match Then

                If objRound.Round = 1 Then
                    If FlightSetupUseTBD(nFlightID) Then
                        nByes2 = 0
                    Else
                        nByes2 = nGroupCount - nPairingMembers
                    End If
                    nGroupCount \= 2
                    nGroupCount -= nByes2
                Else
                    nGroupCount \= System.Convert.ToInt32(Math.Pow(2, objRound.Round))
                End If

            End If

            Select Case objFlight2.Side
                Case GARMEREX.TPP.Infrastructure.TPPSide.Front
                    nFrontTotal += nGroupCount
                Case GARMEREX.TPP.Infrastructure.TPPSide.Back
                    nBackTotal += nGroupCount
            End Select

            nSideTotal += nGroupCount
        Next

        With objRound.WavesInfo
            .NineHoles = (objTRound.RoundLength = Infrastructure.TPPRoundLengths.Holes9)
            .GroupCount = nSideTotal
            .GroupCountFront = nFrontTotal
            .GroupCountBack = nBackTotal
        End With

    End Sub

    ''' <summary>
    ''' Shows the current round's entries in their stored order. Cutting the grid back to its fixed
    ''' rows first drops any rows left from another round.
    ''' </summary>
    Private Sub PopulateFlightOrderGrid()

        Dim objRound As RoundInformation
        objRound = m_objRoundList.Find(m_nRoundPos)

        Dim objFlightInfo As FlightInformation
        With grdFlightOrder
            .Redraw = False
            .Rows.Count = .Rows.Fixed
            .Rows.Count = .Rows.Fixed + objRound.MatchGroupRounds.Count
            Dim nPos As Integer = .Rows.Fixed
            For Each objFlightInfo In objRound.MatchGroupRounds
                .Item(nPos, GARMEREXGridFlightOrder.FlightID) = objFlightInfo.Flight.FlightID
                .Item(nPos, GARMEREXGridFlightOrder.FlightName) = objFlightInfo.ToString
                .Item(nPos, GARMEREXGridFlightOrder.Consolation) = objFlightInfo.Consolation
                nPos += 1
            Next
            .Redraw = True
        End With

    End Sub

    ''' <summary>
    ''' Loads the Wave page from the stored RoundInformation: round label, date, title, tee choices
    ''' for the round's length and all wave fields. The 36-hole time and its label show only for a
    ''' round with a 36-hole final, and the detail panel is pushed down 24 pixels to make room for
    ''' them.
    ''' </summary>
    Private Sub PopulatePairingInfo()

        Dim objRoundInfo As RoundInformation
        objRoundInfo = m_objRoundList.Find(m_nRoundPos)
        Dim objRound As BusinessLayer.CTournamentRound = m_objRounds(m_nFirstRound + m_nRoundPos - 1)
        lblRound.Text = modTPPFunctions.RoundDescription(objRound)
        lblPlayDate.Text = objRound.DatePlayedBegin.ToString("M/dd/yyyy")
        Me.Text = String.Format("{0} - {1}", mc_szFormTitle, lblRound.Text)

        With objRoundInfo
            PopulateWaveTeeCombo(objRound.RoundLength = Infrastructure.TPPRoundLengths.Holes9)
            cdeDate36.Visible = .Final36
            lblTime36.Visible = .Final36
            If .Final36 Then
                pnlPairingDetail.Top = cdeDate36.Top + 24
            Else
                pnlPairingDetail.Top = cdeDate36.Top
            End If
            Me.txtSize.Text = .GroupSize.ToString
            Me.txtInterval1.Text = .Interval1.ToString
            Me.txtInterval2.Text = .Interval2.ToString
            Me.txtStartersTime.Text = .StartersTime.ToString
            Me.chkReverse.Checked = .Reverse
            Me.cdeDate.Value = .Time
            Me.cdeDate36.Value = .Time36
            Me.cboMethod.Value = .Method.ToString
            ' Clearing first means a stored tee that is not offered for this round length leaves
            ' nothing selected, and the next check turns that into the last item, Shotgun.
            Me.cboTee.SelectedIndex = -1
            Me.cboTee.Value = .Tee.ToString
            If Me.cboTee.SelectedIndex = -1 AndAlso Me.cboTee.Items.Count > 0 Then
                Me.cboTee.SelectedIndex = Me.cboTee.Items.Count - 1
            End If
        End With
    End Sub


    ''' <summary>
    ''' Saves the Wave page back into the current RoundInformation and returns whether the wizard
    ''' may move on. A 36-hole time earlier than the first time is refused. The text boxes are
    ''' parsed directly; EnableButtons keeps OK disabled unless size and intervals are positive and
    ''' starters time is filled. The flight list is then reordered to match grdFlightOrder.
    ''' </summary>
    Private Function SaveWaveInformation() As Boolean

        Dim bOK As Boolean
        Dim objRoundInfo As RoundInformation
        objRoundInfo = m_objRoundList.Find(m_nRoundPos)

        Dim dtTime As Date = System.Convert.ToDateTime(Me.cdeDate.Value)
        Dim dtTime36 As Date = System.Convert.ToDateTime(Me.cdeDate36.Value)

        If objRoundInfo.Final36 AndAlso dtTime36.CompareTo(dtTime) < 0 Then
            MessageBox.Show("Please enter a second round time that is greater than the first round's time and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        Else
            Dim objWaveInfo As CPairingWavesInfo

            With objRoundInfo
                .GroupSize = Integer.Parse(Me.txtSize.Text)
                .Interval1 = Integer.Parse(Me.txtInterval1.Text)
                .Interval2 = Integer.Parse(Me.txtInterval2.Text)
                .StartersTime = Integer.Parse(Me.txtStartersTime.Text)
                .Reverse = Me.chkReverse.Checked
                .Time = dtTime
                .Time36 = dtTime36
                .Tee = GetWaveTee()
                .Method = GetWaveMethod()

                Dim nPos As Integer
                ' Grid rows map straight to list positions because grdFlightOrder has no fixed
                ' rows. Each row's entry is moved to that row's position, so after the loop the
                ' list matches the grid from top to bottom.
                For nPos = Me.grdFlightOrder.Rows.Fixed To Me.grdFlightOrder.Rows.Count - 1
                    Dim nFlightID As Integer
                    Dim bConsolation As Boolean
                    nFlightID = System.Convert.ToInt32(Me.grdFlightOrder.Item(nPos, GARMEREXGridFlightOrder.FlightID))
                    bConsolation = System.Convert.ToBoolean(Me.grdFlightOrder.Item(nPos, GARMEREXGridFlightOrder.Consolation).ToString)
                    Dim nIndex As Integer = .MatchGroupRounds.Indexof(nFlightID, bConsolation)
                    If nPos - Me.grdFlightOrder.Rows.Fixed <> nIndex Then
                        .MatchGroupRounds.Move(nIndex, nPos)
                    End If
                Next

            End With

            ' For a shotgun start, the shotgun setup runs for the course of the round's first
            ' flight, using a CPairingWavesInfo built from WavesInfo, and its result decides
            ' whether the page is accepted.
            If objRoundInfo.Tee = BusinessLayer.TPPPairingWaveTee.Shotgun Then
                Dim objCourseSide As BusinessLayer.CFlight.CourseSideInfo

                Dim objRound1 As BusinessLayer.CTournamentRound = m_objRounds(objRoundInfo.Round - 1 + m_nFirstRound)
                objCourseSide = GetCourseSideInfo(objRoundInfo.MatchGroupRounds(0).Flight.FlightID, objRound1.TournamentRoundID)
                Dim objCourse As BusinessLayer.CTournamentCourse = m_objCourses.Find(objCourseSide.TournamentCourseID, BusinessLayer.TPPTournamentCourseFind.ID)
                objWaveInfo = New CPairingWavesInfo(objRoundInfo.WavesInfo)
                bOK = modPairingFunctions.PairingWaveShotgunSetup(objRound1, objCourse, objWaveInfo)
            Else
                bOK = True
            End If

        End If

        Return bOK

    End Function

#End Region

#Region " SHARED SCREEN WRITE CODE "

    ''' <summary>
    ''' Going forward builds the round fresh; going back reuses the stored round, so the user's
    ''' earlier edits reappear.
    ''' </summary>
    Private Sub SetupRoundObject(ByVal bForward As Boolean)
        If bForward Then
            SetupWaveObject()
        End If
        PopulateFlightOrderGrid()

        PopulatePairingInfo()
    End Sub

#End Region

#Region " WIZARD SCREEN CHANGE CODE "

    ''' <summary>
    ''' Moves the wizard one step. Forward from Configure caches member counts and the round count.
    ''' Forward from Setup maps courses and validates, staying on Setup if validation fails. Forward
    ''' from Wave saves the page, stopping if that fails, then opens the next round or, on the last
    ''' one, creates everything. Back steps down the Wave pages to round 1 and then returns to
    ''' Setup, without saving the page being left.
    ''' </summary>
    Private Sub ChangeWizardScreen(ByVal bForward As Boolean)

        SetWaitCursor(True)

        Dim bCreate As Boolean

        If bForward Then
            Select Case m_wsStep
                Case WizardSteps.Configure
                    SetFlightMemberCounts()
                    SetupRoundCount()
                    m_wsStep = WizardSteps.Setup
                Case WizardSteps.Setup
                    ' m_wsStep stays on Setup until validation passes, so a failure leaves the
                    ' user on this page.
                    m_wsStep = WizardSteps.Setup
                    SetupFlightRoundCourses()
                    If Not ValidateFlightsSelected() Then
                        SetWaitCursor(False)
                        Exit Sub
                    Else
                        m_wsStep = WizardSteps.Wave
                        ' Wave pages are 1-based; page 1 is the first match-style round.
                        m_nRoundPos = 1
                    End If
                Case WizardSteps.Wave
                    'save changes
                    If SaveWaveInformation() Then
                        If m_nRoundPos = m_nRoundCount Then
                            bCreate = True
                        Else
                            m_nRoundPos += 1
                        End If
                    Else
                        SetWaitCursor(False)
                        Exit Sub
                    End If
            End Select
        Else
            Select Case m_wsStep
                Case WizardSteps.Setup
                    m_wsStep = WizardSteps.Configure
                Case WizardSteps.Wave
                    m_nRoundPos -= 1
                    If m_nRoundPos < 1 Then
                        m_wsStep = WizardSteps.Setup
                    End If
            End Select
        End If

        SetWaitCursor(False)

        If bCreate Then
            Me.pnlButtons.Enabled = False
            ' The buttons stay disabled while creation runs, so no second step can start. On
            ' success, the qualifying-score and Use All Rounds choices are stored and the form
            ' closes.
            If Me.CreateMatchesAndPairings Then
                MatchGroupQualifyingScore(False) = chkQS.Checked
                If m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match Then
                    MatchGroupUseAllRounds(False) = chkAllRounds.Checked
                End If
                Select Case m_nMGType
                    Case BusinessLayer.TPPMatchGroupTypes.RoundRobin
                        MessageBox.Show("Round Robin Pairings have been created.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case BusinessLayer.TPPMatchGroupTypes.League
                        MessageBox.Show("League Play Pairings have been created.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Case BusinessLayer.TPPMatchGroupTypes.Match
                        MessageBox.Show("Match Play Pairings have been created.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End Select
                Me.Close()
            End If
            Me.pnlButtons.Enabled = True
            SetProgressBar(Nothing, 0)
        Else

            Select Case m_wsStep
                Case WizardSteps.Setup
                    SetProgressBar(Nothing, 0)
                    If bForward Then
                        ' Only a forward move refreshes the grid, so returning from the Wave pages
                        ' keeps the user's edits.
                        PopulateFlightSetup()
                    End If
                Case WizardSteps.Wave
                    ' Progress before the page: page 3 of 4 shows (3 - 1) * 100 \ 4 = 50%.
                    SetProgressBar("Setup Rounds", (m_nRoundPos - 1) * 100 \ m_nRoundCount)
                    SetupRoundObject(bForward)
            End Select

            SetupWizardScreen()
        End If

    End Sub

    ''' <summary>
    ''' Shows the group box for the current step. The title is reset on the first two pages because
    ''' Wave pages add the round name to it in PopulatePairingInfo.
    ''' </summary>
    Private Sub SetupWizardScreen()

        grpFlightConfigure.Visible = (m_wsStep = WizardSteps.Setup)
        grpWave.Visible = (m_wsStep = WizardSteps.Wave)
        grpGeneralConfigure.Visible = (m_wsStep = WizardSteps.Configure)

        Select Case m_wsStep
            Case WizardSteps.Configure, WizardSteps.Setup
                Me.Text = mc_szFormTitle
        End Select


        EnableButtons()

    End Sub

    ''' <summary>
    ''' -1 gives the plain Next label. 0 names the first match-style round to be paired. Any other
    ''' value names the round being completed on that Wave page.
    ''' </summary>
    Private Sub SetupNextLabel(ByVal nRound As Integer)
        Select Case nRound
            Case -1
                cmdOK.Text = "Next >>"
            Case 0
                cmdOK.Text = String.Format("Pair {0} >>", modTPPFunctions.RoundDescription(m_objRounds.Item(m_nFirstRound)))
            Case Else
                cmdOK.Text = String.Format("Complete {0} >>", modTPPFunctions.RoundDescription(m_objRounds.Item(nRound - 1 + m_nFirstRound)))
        End Select
    End Sub


    ''' <summary>
    ''' Enables OK for the current step. Configure needs at least one selected flight, Setup always
    ''' allows it, and a Wave page needs size and both intervals above 0 plus a starters time. On
    ''' the last Wave page OK reads Finish.
    ''' </summary>
    Private Sub EnableButtons()

        Dim bOK As Boolean

        Select Case m_wsStep
            Case WizardSteps.Configure
                cmdOK.Enabled = (Me.gsFlight.Selected.Count > 0)
                cmdBack.Enabled = False
                SetupNextLabel(-1)
            Case WizardSteps.Setup
                cmdBack.Enabled = True
                SetupNextLabel(0)
                bOK = True
                cmdOK.Enabled = bOK
            Case WizardSteps.Wave
                cmdBack.Enabled = True
                If m_nRoundCount = m_nRoundPos Then
                    Me.cmdOK.Text = "Finish"
                Else
                    SetupNextLabel(m_nRoundPos)
                End If
                bOK = (Me.txtSize.Text IsNot Nothing AndAlso Me.txtSize.Text.Length > 0 AndAlso Integer.Parse(txtSize.Text) > 0)
                bOK = (bOK AndAlso Me.txtInterval1.Text IsNot Nothing AndAlso Me.txtInterval1.Text.Length > 0 AndAlso Integer.Parse(txtInterval1.Text) > 0)
                bOK = (bOK AndAlso Me.txtInterval2.Text IsNot Nothing AndAlso Me.txtInterval2.Text.Length > 0 AndAlso Integer.Parse(txtInterval2.Text) > 0)
                bOK = (bOK AndAlso Me.txtStartersTime.Text IsNot Nothing AndAlso Me.txtStartersTime.Text.Length > 0)
                cmdOK.Enabled = bOK
        End Select

    End Sub

    Private Sub cboFlightGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cboFlightGroup.SelectedIndexChanged
        If Me.cboFlightGroup.SelectedIndex > -1 Then
            Dim objFG As BusinessLayer.CFlightGroup
            objFG = m_objFlightGroups.Find(Integer.Parse(Me.cboFlightGroup.Value))
            ' Reloads flights only when there was no group yet or the group actually changed, so
            ' reselecting the same group keeps the selection.
            If m_objFG Is Nothing OrElse Not objFG.FlightGroupID = m_objFG.FlightGroupID Then
                m_objFG = objFG
                PopulateFlightSelection()
            End If
        End If
    End Sub

    Private Sub gsFlight_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles gsFlight.Change
        EnableButtons()
    End Sub
#End Region

#Region " CONTROL EVENT HANDLERS "

    Private Sub frmPairingCreateMatch_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Turns back on the main menu items that SetupForm turned off while the wizard was open.
        modGlobals.g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub

    Private Sub cmdBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        ChangeWizardScreen(False)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ChangeWizardScreen(True)
    End Sub

    ''' <summary>
    ''' Clears any progress shown and closes without creating anything.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SetProgressBar(Nothing, 0)
        Me.Close()
    End Sub

    Private Sub grdFlightConfigure_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFlightConfigure.Resize
        GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(grdFlightConfigure, 1)
    End Sub

    ''' <summary>
    ''' Keeps the move buttons under the grid whenever it resizes.
    ''' </summary>
    Private Sub grdFlightOrder_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFlightOrder.Resize
        SizeFlightOrder()
    End Sub

    ''' <summary>
    ''' Moves rows in grdFlightOrder; SaveWaveInformation applies the resulting order to the round.
    ''' </summary>
    Private Sub cmdMoveUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveUp.Click
        GARMEREX.Infrastructure.FlexGrid.Functions.MoveItemsUpDown(Me.grdFlightOrder, True)
    End Sub

    Private Sub cmdMoveDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMoveDown.Click
        GARMEREX.Infrastructure.FlexGrid.Functions.MoveItemsUpDown(Me.grdFlightOrder, False)
    End Sub

    Private Sub txtSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSize.TextChanged
        EnableButtons()
    End Sub

    ''' <summary>
    ''' A start method only applies to split 1st/10th or 10th/1st tees. Choosing one of those sets
    ''' the method to Alternate when none is set; any other tee clears the method and disables it.
    ''' </summary>
    Private Sub cboTee_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTee.SelectedIndexChanged
        Dim bState As Boolean
        Select Case GetWaveTee()
            Case BusinessLayer.TPPPairingWaveTee.Tee10_1, BusinessLayer.TPPPairingWaveTee.Tee1_10
                bState = True
                If Me.cboMethod.SelectedIndex = -1 Then
                    Me.cboMethod.Value = BusinessLayer.TPPPairingWaveMethod.Alternate.ToString
                End If
            Case Else
                bState = False
                Me.cboMethod.SelectedIndex = -1
        End Select

        Me.lblMethod.Enabled = bState
        Me.cboMethod.Enabled = bState

    End Sub

    Private Sub txtInterval1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInterval1.TextChanged
        EnableButtons()
    End Sub

    Private Sub txtInterval2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInterval2.TextChanged
        EnableButtons()
    End Sub

    Private Sub txtStartersTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartersTime.TextChanged
        EnableButtons()
    End Sub

    ''' <summary>
    ''' Only the option columns can be edited. The Distribution column first gets its size-specific
    ''' drop-down, and every other column is refused.
    ''' </summary>
    Private Sub grdFlightConfigure_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdFlightConfigure.BeforeEdit
        Select Case e.Col
            Case GARMEREXGridFlightSetup.Byes, GARMEREXGridFlightSetup.LastRoundFinish, GARMEREXGridFlightSetup.UseTBD, GARMEREXGridFlightSetup.Final36, GARMEREXGridFlightSetup.ConsolationSetup
            Case GARMEREXGridFlightSetup.DistributionSetup
                e.Cancel = SetupRRDistribution(e.Row)
            Case Else
                e.Cancel = True
        End Select
    End Sub

    ''' <summary>
    ''' For League, a byes edit recomputes that row's total and distribution; the rows below were
    ''' already updated in ValidateEdit.
    ''' </summary>
    Private Sub grdFlightConfigure_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdFlightConfigure.AfterEdit
        If m_nMGType = BusinessLayer.TPPMatchGroupTypes.League Then
            If e.Col = GARMEREXGridFlightSetup.Byes Then
                grdFlightConfigure_AfterEdit_RowHandler(e.Row)
            End If
        End If
        If Not m_nMGType = BusinessLayer.TPPMatchGroupTypes.Match Then
            EnableButtons()
        End If
    End Sub

    ''' <summary>
    ''' Brings a row's Total and Distribution in line after its byes change. The stored total is
    ''' compared with the raw members plus byes. When they differ, the even-rounded size is written
    ''' along with the default distribution for that size; for example, 7 members with 3 byes and a
    ''' stored 8 becomes 10.
    ''' </summary>
    Private Sub grdFlightConfigure_AfterEdit_RowHandler(ByVal nRow As Integer)
        Dim nByes As Integer
        Dim nFlightID As Integer = FlightSetupFlightIDFromRow(nRow)
        nByes = FlightSetupByes(nFlightID)
        Dim nMembers As Integer = GetFlightMemberCount(nFlightID)
        Dim nTotalFlightSize As Integer = FlightSetupTotalSize(nFlightID)

        Dim nSize As Integer = nMembers + nByes
        If nSize Mod 2 = 1 Then
            nSize += 1
        End If

        If Not nTotalFlightSize = nByes + nMembers Then
            With grdFlightConfigure
                .Item(nRow, GARMEREXGridFlightSetup.TotalSize) = nSize
                .Item(nRow, GARMEREXGridFlightSetup.DistributionSetup) = GetFirstDistributionName(nFlightID, nSize)
            End With
        End If
    End Sub


    ''' <summary>
    ''' Copies an edited value to every row below the edited one, so setting the first row sets the
    ''' whole column. Byes must parse as an integer within Int32 range and be non-negative, or the
    ''' edit is cancelled; each lower row is then updated through the row handler. The edited row
    ''' itself gets its value from the grid's normal commit.
    ''' </summary>
    Private Sub grdFlightConfigure_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdFlightConfigure.ValidateEdit
        With grdFlightConfigure
            Select Case e.Col
                Case GARMEREXGridFlightSetup.Byes
                    Dim nByes As Integer
                    Dim dValue As Double = 0
                    ' Parsing as a Double with Integer style rules out text and out-of-range
                    ' numbers before Convert.ToInt32 runs.
                    If Double.TryParse(.Editor.Text, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture, dValue) AndAlso dValue >= Integer.MinValue AndAlso dValue <= Integer.MaxValue Then
                        nByes = System.Convert.ToInt32(.Editor.Text)
                        e.Cancel = (nByes < 0)
                        If nByes >= 0 Then
                            Dim nRow As Integer
                            For nRow = e.Row + 1 To .Rows.Count - 1
                                .Item(nRow, e.Col) = nByes
                                grdFlightConfigure_AfterEdit_RowHandler(nRow)
                            Next
                        End If
                    Else
                        e.Cancel = True
                    End If
                Case GARMEREXGridFlightSetup.ConsolationSetup, GARMEREXGridFlightSetup.DistributionSetup
                    Dim objMap As System.Collections.Specialized.ListDictionary

                    objMap = CType(.Cols.Item(e.Col).DataMap, System.Collections.Specialized.ListDictionary)

                    ' Distribution has no DataMap, so the combo text is the stored name.
                    ' Consolation has one, so the combo index becomes the enum-name key in the
                    ' map's insertion order: 0 is None, 1 is FirstRound, 2 is ThirdPlaceMatch.
                    If objMap Is Nothing Then

                        Dim strList As String = CType(.Editor, ComboBox).Text

                        Dim nRow As Integer
                        For nRow = e.Row + 1 To .Rows.Count - 1
                            .Item(nRow, e.Col) = strList
                        Next

                    Else
                        Dim nIndex As Integer = CType(.Editor, ComboBox).SelectedIndex
                        Dim strList(objMap.Count - 1) As String
                        objMap.Keys.CopyTo(strList, 0)
                        Dim strName As String = strList(nIndex)
                        Dim nRow As Integer
                        For nRow = e.Row + 1 To .Rows.Count - 1
                            .Item(nRow, e.Col) = strName
                        Next
                    End If
            End Select
        End With
    End Sub

#End Region

End Class
