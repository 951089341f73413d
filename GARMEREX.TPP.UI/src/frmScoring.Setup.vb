' Prepares the scoring form: SetupForm stores the scoring settings, builds the player grid,
' applies the saved menu preferences, loads the tournament's rounds, players and team group, fills
' the round and group combos and then applies the show options. Grid helpers map hole numbers to
' scoring-grid columns by enum name, relabel the hole header with course hole names, keep the two
' grids sized to the form, and parse typed hole scores. GetFirstScoreColumn picks where entry
' starts for the selected player or team, reading the ID and tee-sort cells that
' PopulatePlayerGridPairingInformation writes. SetupTournamentScores fills the form's score, ESC
' and team-score datasets for every round from 1 up to the current one.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Controls
Imports C1.Win.C1FlexGrid

Partial Public Class frmScoring
    Inherits frmTemplateButtonsOnBottom

#Region " Private Members "
    ' objects
#End Region

#Region " Form Setup and General I/O "

    ' setup the player grid
    Private Sub SetupPlayerGrid()
        Dim objRow As C1.Win.C1FlexGrid.Row
        Dim objColumn As C1.Win.C1FlexGrid.Column

        ' assign the column widths
        m_nPlayerColumnWidths(PlayerGridColumns.ID) = 0
        m_nPlayerColumnWidths(PlayerGridColumns.TeeSort) = 0
        m_nPlayerColumnWidths(PlayerGridColumns.TimeSort) = 0
        m_nPlayerColumnWidths(PlayerGridColumns.PositionSort) = 0
        m_nPlayerColumnWidths(PlayerGridColumns.PositionSort) = 33
        m_nPlayerColumnWidths(PlayerGridColumns.Team) = 66
        m_nPlayerColumnWidths(PlayerGridColumns.Player) = 132
        m_nPlayerColumnWidths(PlayerGridColumns.TimeTee) = 89
        m_nPlayerColumnWidths(PlayerGridColumns.TeeTime) = 89
        m_nPlayerColumnWidths(PlayerGridColumns.CourseSort) = 0
        m_nPlayerColumnWidths(PlayerGridColumns.Player) = 380
        m_nPlayerColumnWidths(PlayerGridColumns.CourseHandicap) = 35
        m_nPlayerColumnWidths(PlayerGridColumns.SNum) = 50
        m_nPlayerColumnWidths(PlayerGridColumns.Pair) = 40
        m_nPlayerColumnWidths(PlayerGridColumns.Out) = 40
        m_nPlayerColumnWidths(PlayerGridColumns.In) = 40
        m_nPlayerColumnWidths(PlayerGridColumns.Gross) = 40
        m_nPlayerColumnWidths(PlayerGridColumns.Net) = 40
        m_nPlayerColumnWidths(PlayerGridColumns.Status) = 60
        m_nPlayerColumnWidths(PlayerGridColumns.ESC) = 90

        With grdPlayers
            ' Cutting the row count back to the fixed rows drops every data row, so the grid
            ' starts empty before players are loaded.
            .Rows.Count = .Rows.Fixed
            For Each objColumn In .Cols
                With objColumn
                    .AllowSorting = True
                    ' The caption comes from the enum description of the column's index, so each
                    ' grid column is labelled by the PlayerGridColumns member at the same
                    ' position.
                    .Caption = EnumeratedTypeGetDescription(CType(objColumn.Index, PlayerGridColumns))
                    .Style.WordWrap = True
                    .Width = m_nPlayerColumnWidths(objColumn.Index)
                End With
            Next
            ' Row 0 is the header row; the extra height and word wrap let two-word captions such
            ' as those on the narrow score columns fit on two lines.
            objRow = .Rows(0)
            objRow.StyleDisplay.WordWrap = True
            objRow.Height = 30
            objRow.TextAlign = TextAlignEnum.CenterCenter

            ' add the fixed style to the tee or time column
            With .Cols(PlayerGridColumns.TeeTime)
                ' Copying the fixed style's definition string onto the column makes its data cells
                ' look like header cells, so the pairing, team and name columns read as row labels
                ' beside the editable scores.
                .StyleDisplay.ParseString(grdPlayers.Styles.Fixed.BuildString())
                .TextAlign = TextAlignEnum.CenterCenter
                .TextAlignFixed = TextAlignEnum.CenterCenter
                .StyleDisplay.WordWrap = True
            End With

            ' and the time column
            With .Cols(PlayerGridColumns.TimeTee)
                .StyleDisplay.ParseString(grdPlayers.Styles.Fixed.BuildString())
                .TextAlign = TextAlignEnum.CenterCenter
                .TextAlignFixed = TextAlignEnum.CenterCenter
                .StyleDisplay.WordWrap = True
            End With

            ' and the ldg column
            With .Cols(PlayerGridColumns.Team)
                .StyleDisplay.ParseString(grdPlayers.Styles.Fixed.BuildString())
                .TextAlign = TextAlignEnum.CenterCenter
                .TextAlignFixed = TextAlignEnum.CenterCenter
                .StyleDisplay.WordWrap = True
            End With

            ' and the name column
            With .Cols(PlayerGridColumns.Player)
                .StyleDisplay.ParseString(grdPlayers.Styles.Fixed.BuildString())
                .TextAlign = TextAlignEnum.CenterCenter
                .TextAlignFixed = TextAlignEnum.CenterCenter
                .StyleDisplay.WordWrap = True
            End With

            ' the invisible position column
            .Cols(PlayerGridColumns.PositionSort).StyleDisplay.ParseString(.Styles.Fixed.BuildString)
            ' the complete column is the combobox column
            With .Cols(PlayerGridColumns.Status)
                Dim sbStatusNames As New Text.StringBuilder
                Dim szName As String
                ' Status names are joined with "|" because that is the C1FlexGrid ComboList
                ' format, giving a dropdown of every TPPStatus name in declaration order.
                For Each szName In System.Enum.GetNames(GetType(TPPStatus))
                    If sbStatusNames.Length > 0 Then
                        sbStatusNames.Append("|")
                    End If
                    sbStatusNames.Append(szName)
                Next

                .ComboList = sbStatusNames.ToString
            End With
            .Rows(0).AllowMerging = True
        End With
    End Sub

    Private Sub SetupGlobalSettings()
        ' TimeTee and TeeTime are kept as opposites, so exactly one of the two sort menu items is
        ' checked.
        mnuOptionsTimeTee.Checked = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.ScoringSortTimeTee)
        mnuOptionsTeeTime.Checked = Not mnuOptionsTimeTee.Checked

        mnuOptionsPosition.Checked = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.ScoringPositionTee)
        ' The second argument is the default used when the preference is absent: players with no
        ' score are shown by default and auto save is on by default.
        mnuOptionsOnlyShowPlayersWithNoScore.Checked = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.ScoringOnlyShowNoScore, False)
        mnuOptionsAutoSave.Checked = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.ScoringAutoSave, True)
        ' The stored preference disables most-likely scores, so the menu item shows its inverse;
        ' an absent preference leaves the item checked.
        mnuOptionsMostLikely.Checked = Not TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.ScoringDisableMostLikely, False)
    End Sub

    Private Sub SetupForm(ByVal objSettings As CTPPScoringSettings)
        modGenericFunctions.SetWaitCursor(True)

        ' setup form
        m_objScoringSettings = objSettings
        GetStablefordArray()
        SetupPlayerGrid()
        SetupGlobalSettings()

        m_objRounds = g_objTournament.Rounds
        m_objPlayers = g_objTournament.Players
        m_objTeamGroups = g_objTournament.TeamGroups
        m_objTeamGroup = m_objTeamGroups.Find(m_objScoringSettings.TeamGroupID)

        With m_objScoringSettings
            ' The current round is looked up by its tournament round ID, and m_bFirstRound records
            ' whether its round number is 1.
            m_objRound = m_objRounds.Find(.TournamentRoundID, TPPTournamentRoundFind.ID)
            m_bFirstRound = m_objRound.Round = 1

            LoadPlayerTees()
            LoadScoreCalculators()

            ' set the show selections
            ddcShow.TextDetached = True
            ddcShow.Text = m_objScoringSettings.DisplaySettings

            SetUpScoringGrid(.ScoreEntryMethod)

            'add the rounds to the combo
            m_bLoading = True
            ' m_bLoading is raised while the round list is filled and the selection cleared, then
            ' lowered before SetRound, so code that checks the flag can tell list population apart
            ' from the final round selection.
            cboRound.PopulateRounds(g_objTournament, m_objRounds, True, False, True, True, TPPScoringExists.AllRounds, Nothing, False, True)
            cboRound.SelectedIndex = -1
            m_bLoading = False

            cboRound.SetRound(m_objRound)

            LoadGroups()

            SetShowOptions()
        End With

        ' Change the Cursor to the Default value.
        modGenericFunctions.SetWaitCursor(False)
    End Sub

    ''' <summary>
    ''' Every resize re-lays out both grids; ResizeGrids works from the width change since the last
    ''' call.
    ''' </summary>
    Private Sub frmScoring_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeGrids()
    End Sub

    Private Sub LoadGroups()
        Dim bFlights As Boolean
        Dim bTeams As Boolean
        Dim bNet As Boolean
        With cboGroup
            ' A positive group ID means a team or flight group is in use; zero or less means none.
            bTeams = (m_objScoringSettings.TeamGroupID > 0)
            bFlights = (m_objScoringSettings.FlightGroupID > 0)
            bNet = (m_objScoringSettings.ScoringMethod = TPPScoringMethod.ESCADB)
            .BeginUpdate()
            .Items.Clear()
            .AddItem(EnumeratedTypeGetDescription(ScoreGroupSortOptions.Alphabetical), ScoreGroupSortOptions.Alphabetical.ToString())
            If bTeams Then
                ' With a team group the entry-number option is labelled "Number" instead of its
                ' enum description, since the number sorted on may be a team's.
                .AddItem("Number", ScoreGroupSortOptions.EntryNumber.ToString)
            Else
                .AddItem(EnumeratedTypeGetDescription(ScoreGroupSortOptions.EntryNumber), ScoreGroupSortOptions.EntryNumber.ToString())
            End If
            .AddItem(EnumeratedTypeGetDescription(ScoreGroupSortOptions.StartingTime), ScoreGroupSortOptions.StartingTime.ToString())
            ' Team-based sort options are offered only when a team group exists and the scoring
            ' method is not ESCADB.
            If bTeams AndAlso Not bNet Then
                .AddItem(EnumeratedTypeGetDescription(ScoreGroupSortOptions.Team), ScoreGroupSortOptions.Team.ToString())
            End If
            If bFlights Then
                .AddItem(EnumeratedTypeGetDescription(ScoreGroupSortOptions.Flight), ScoreGroupSortOptions.Flight.ToString())
            End If
            If bTeams AndAlso Not bNet Then
                .AddItem(EnumeratedTypeGetDescription(ScoreGroupSortOptions.TeamStartingTime), ScoreGroupSortOptions.TeamStartingTime.ToString())
            End If
            If bFlights Then
                .AddItem(EnumeratedTypeGetDescription(ScoreGroupSortOptions.FlightStartingTime), ScoreGroupSortOptions.FlightStartingTime.ToString())
                If bTeams AndAlso Not bNet Then
                    .AddItem(EnumeratedTypeGetDescription(ScoreGroupSortOptions.FlightTeamStartingTime), ScoreGroupSortOptions.FlightTeamStartingTime.ToString())
                End If
            End If

            ' Item values are enum names, so the saved order is matched by name; if it is not in
            ' this list, for example a saved Team order while scoring is ESCADB, the first item
            ' (Alphabetical) is selected.
            If (.FindItem(m_objScoringSettings.ScoringOrder.ToString()) Is Nothing) Then
                .SelectedIndex = 0
            Else
                .Value = m_objScoringSettings.ScoringOrder.ToString()
            End If
            .EndUpdate()
        End With

    End Sub
#End Region

#Region " General Grid Functions "
    ''' <summary>
    ''' Writes a label into header row 0 of each of the 18 hole columns, using the course's hole
    ''' name for that hole when one exists and the hole number otherwise.
    ''' </summary>
    Private Sub SetupHoleDisplay(ByVal nTeeID As Integer)
        Dim arrText(18) As String
        Dim nHole As Integer
        ' m_objTeeHoles is keyed by the tee ID as a string; an unknown tee gives no hole names, so
        ' every header falls back to its hole number.
        Dim objTeeHoles As CCourseHoles = CType(m_objTeeHoles(nTeeID.ToString), CCourseHoles)

        Dim objHoleNames As CCourseHoleNames = Nothing
        If objTeeHoles IsNot Nothing Then
            objHoleNames = objTeeHoles.CourseTee().Course().HoleNames()
        End If

        Dim eColumn As ScoringGridColumns
        ' The current Redraw state is saved and restored rather than forced back on, so a caller
        ' that already suspended drawing keeps it suspended.
        Dim bRedraw As Boolean = grdScoring.Redraw

        ' set the hole names
        grdScoring.Redraw = False
        For nHole = 1 To 18
            Dim objHoleName As CCourseHoleName = Nothing
            If objHoleNames IsNot Nothing Then
                objHoleName = objHoleNames.Find(nHole)
            End If
            eColumn = GetScoringGridColumnFromHole(nHole)

            If objHoleNames Is Nothing OrElse _
                    objHoleName Is Nothing OrElse _
                    StringEmpty(objHoleName.Name) Then
                grdScoring.Item(0, eColumn) = nHole.ToString
            Else
                grdScoring.Item(0, eColumn) = objHoleName.Name
            End If
        Next

        grdScoring.Redraw = bRedraw
    End Sub

    ''' <summary>
    ''' Builds the enum member name from the hole number, e.g. hole 7 becomes "Hole7"; Enum.Parse
    ''' throws if ScoringGridColumns has no such member.
    ''' </summary>
    Private Function GetScoringGridColumnFromHole(ByVal nHole As Integer) As ScoringGridColumns
        Return CType([Enum].Parse(GetType(ScoringGridColumns), String.Format("Hole{0}", nHole)), ScoringGridColumns)
    End Function

    ''' <summary>
    ''' Keeps the scoring grid pinned above the button panel and lets the player grid fill the space
    ''' above it.
    ''' </summary>
    Private Sub ResizeGrids()

        Dim nChange As Integer

        ' adjust the changed amount
        nChange = Me.Width - m_nBaseWidth

        ' set the base width for the next change
        m_nBaseWidth = Me.Width

        ' relocate the scoring grid
        grdScoring.Top = pnlButtons.Top - grdScoring.Height

        ' resize the player grid 
        With grdPlayers
            .Cols(PlayerGridColumns.Player).Width += nChange
            grdPlayers.Height = grdScoring.Top - grdPlayers.Top
        End With
    End Sub

    ''' <summary>
    ''' Parses a typed hole score: empty text gives 9999 with X off; a leading X sets X and the rest
    ''' is the score, so "X5" gives 5 and "X" or "XX" gives 9999; other text must convert with CInt,
    ''' which throws if it is not numeric.
    ''' </summary>
    Private Function CreateHoleScoreFromString(ByVal sz As String, Optional ByVal ConvertZeroToNS As Boolean = False) As HoleScore
        Dim nScore As Integer

        If sz Is Nothing OrElse sz.Length = 0 Then
            CreateHoleScoreFromString.Score = 9999 'NS
            CreateHoleScoreFromString.X = False
        Else
            sz = sz.ToUpper
            If sz.StartsWith("X") Then
                sz = sz.Substring(1)
                If sz.StartsWith("X") Or sz.Length = 0 Then
                    CreateHoleScoreFromString.Score = 9999
                Else
                    CreateHoleScoreFromString.Score = CInt(sz)
                End If
                CreateHoleScoreFromString.X = True
            Else
                ' if set, convert zero score to 9999
                nScore = CInt(sz)
                ' Only when requested, a typed 0 becomes the same 9999 marker used for empty
                ' input; otherwise 0 is kept as a score.
                If ConvertZeroToNS And nScore = 0 Then
                    nScore = 9999
                End If
                CreateHoleScoreFromString.Score = nScore
                CreateHoleScoreFromString.X = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Stroke-total and front/back methods return a fixed total or Out column; hole-by-hole methods
    ''' search the selected row's entry line for the first empty hole.
    ''' </summary>
    Private Function GetFirstScoreColumn(Optional ByVal bTeamNet As Boolean = False) As ScoringGridColumns
        Dim bEmpty As Boolean
        Dim eColumn As ScoringGridColumns
        Dim eReturn As ScoringGridColumns
        Dim eRow As ScoringGridRows
        Dim nTeamPosition As Integer
        Dim nEndHole As Integer
        Dim nStartHole As Integer
        Dim nPosition As Integer
        Dim objPR As CTournamentPlayerRound
        Dim szScore As String
        Dim objTeamMembers As CTeamMembers
        Dim objTeam As CTeam
        Dim objTeamMember As CTeamMember
        Dim szPosition As String
        Dim nIndex As Integer

        Select Case m_objScoringSettings.ScoreEntryMethod
            Case ScoreEntryMethod.TeamFB
                eReturn = ScoringGridColumns.Out
            Case ScoreEntryMethod.TeamTS
                eReturn = ScoringGridColumns.Total
            Case ScoreEntryMethod.PlayerFB
                eReturn = ScoringGridColumns.Out
            Case ScoreEntryMethod.PlayerTS
                eReturn = ScoringGridColumns.Total
            Case ScoreEntryMethod.PlayerHBH, ScoreEntryMethod.TeamHBH
                If (m_objScoringSettings.ScoreEntryMethod = ScoreEntryMethod.PlayerHBH) Then
                    eRow = ScoringGridRows.PlayerGross
                Else
                    If (bTeamNet) Then
                        eRow = ScoringGridRows.TeamNet
                    Else
                        eRow = ScoringGridRows.TeamGross
                    End If
                End If
                ' The ID column holds a tournament player ID for player entry and a team ID for
                ' team entry, so the same cell feeds both lookups below.
                nTeamPosition = Convert.ToInt32(grdPlayers(grdPlayers.Row, PlayerGridColumns.ID))

                If (m_objScoringSettings.ScoreEntryMethod = ScoreEntryMethod.PlayerHBH) Then
                    objPR = m_objPlayerRounds.Find(nTeamPosition, TPPTournamentPlayerRoundFind.TournamentPlayerID)
                Else
                    ' get the team
                    objTeam = m_objTeamGroup.Teams().Find(nTeamPosition)
                    ' attempt to find a player with a score
                    objTeamMembers = objTeam.Members()
                    ' Only the first member with a linked player is used to get the round, whose
                    ' side then sets the hole range for the whole team.
                    For Each objTeamMember In objTeamMembers
                        If objTeamMember.Member IsNot Nothing Then
                            objPR = m_objPlayerRounds.Find(objTeamMember.Member.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
                            Exit For
                        End If
                    Next
                End If

                ' get the starting tee then convert it to the hole number for the grid
                If (mnuOptionsPosition.Checked) Then
                    If ((grdPlayers.Row >= grdPlayers.Rows.Fixed) AndAlso (grdPlayers.Row < grdPlayers.Rows.Count)) Then
                        ' The tee-sort text starts with the two-digit tee written by
                        ' PopulatePlayerGridPairingInformation, e.g. "10A" gives starting hole 10.
                        szPosition = Convert.ToString(grdPlayers(grdPlayers.Row, PlayerGridColumns.TeeSort))
                        If ((szPosition IsNot Nothing) AndAlso (szPosition.Length > 0)) Then
                            nPosition = Convert.ToInt32(szPosition.Substring(0, 2))
                        End If
                    End If
                End If
                ' get the position of the first hole to auto scroll to
                If (objPR IsNot Nothing) Then
                    ' The player's side limits the search range: back side holes 10 to 18, an
                    ' 18-hole round 1 to 18, front side 1 to 9; with no round found the range is 1
                    ' to m_nHoles.
                    Select Case objPR.Side
                        Case TPPSide.Back
                            nEndHole = 18
                            nStartHole = 10
                        Case TPPSide.Side18
                            nEndHole = 18
                            nStartHole = 1
                        Case TPPSide.Front
                            nEndHole = 9
                            nStartHole = 1
                    End Select
                Else
                    nStartHole = 1
                    nEndHole = m_nHoles
                End If

                ' A missing or zero start position (the option off or no tee text) is raised to
                ' the side's first hole.
                If nPosition < nStartHole Then
                    nPosition = nStartHole
                End If

                eReturn = GetScoringGridColumnFromHole(nPosition)
                With grdScoring
                    ' The search runs from the starting tee to the last hole and then wraps from
                    ' the first hole up to the tee; e.g. back side starting on 12 checks 12 to 18,
                    ' then 10 and 11.
                    For nIndex = nPosition To nEndHole
                        eColumn = GetScoringGridColumnFromHole(nIndex)
                        szScore = Convert.ToString(.Item(eRow, eColumn))
                        If szScore Is Nothing OrElse szScore.Length = 0 Then
                            eReturn = eColumn
                            bEmpty = True
                            Exit For
                        End If
                    Next
                    If (Not bEmpty) Then
                        For nIndex = nStartHole To (nPosition - 1)
                            eColumn = GetScoringGridColumnFromHole(nIndex)
                            szScore = Convert.ToString(.Item(eRow, eColumn))
                            If szScore Is Nothing OrElse szScore.Length = 0 Then
                                eReturn = eColumn
                                bEmpty = True
                                Exit For
                            End If
                        Next
                    End If
                    ' When the team gross line is full, the search is repeated on the team net
                    ' line; if that is full too, the column of the starting hole is returned.
                    If (Not bEmpty) Then
                        If (eRow = ScoringGridRows.TeamGross) Then
                            eReturn = GetFirstScoreColumn(True)
                        End If
                    End If
                End With
        End Select
        Return eReturn
    End Function
#End Region

#Region " Tournament Score Loading "
    ''' <summary>
    ''' Builds a calculator over rounds 1 through the current round, so the results are cumulative
    ''' up to this round.
    ''' </summary>
    Private Sub SetupTournamentScores(ByVal bPlayers As Boolean)
        Dim objScoreCalculator As CTournamentScores
        Dim objRounds As CRounds = New CRounds
        Dim objScoringSettings As CTPPScoringSettings.TPPScoringDisplaySettings
        Dim _objRound As CTournamentRound
        Dim nMaxRound As Integer = m_objRound.Round
        Dim nRoundIndex As Integer

        ' add the appropriate round
        For nRoundIndex = 1 To nMaxRound
            _objRound = m_objRounds.Find(nRoundIndex, TPPTournamentRoundFind.Round)
            With _objRound
                ' Every round is added with the current round's scoring method, ball count and pro
                ' setting, not settings of its own.
                objRounds.Add(.TournamentRoundID, m_objScoringSettings.ScoringMethod, m_objScoringSettings.Balls, m_objScoringSettings.UsePro)
            End With
        Next

        ' get the tournament scores calculator
        objScoreCalculator = New CTournamentScores(objRounds, m_objScoringSettings.ScoreType)
        With objScoreCalculator
            .FlightGroupID = m_objScoringSettings.FlightGroupID
            .TeamGroupID = m_objScoringSettings.TeamGroupID
        End With

        ' setup progress
        modTPPFunctions.ScoringHookProgressMessages(objScoreCalculator)

        ' get the scores
        objScoreCalculator.LeaveMostLikelyScores = True
        m_dsScores = objScoreCalculator.GetTournamentScores()

        ' get the esc scores
        If bPlayers Then
            ' ESC scores are produced only for the player view when the show selections ask for
            ' ESC and the method is not ESCADB; otherwise the ESC dataset is cleared.
            objScoringSettings = New CTPPScoringSettings.TPPScoringDisplaySettings(ddcShow.Text)

            If objScoringSettings.ESC _
                    AndAlso (m_objScoringSettings.ScoringMethod <> TPPScoringMethod.ESCADB) _
                            Then
                m_dsESC = objScoreCalculator.GetESCScores()
            Else
                m_dsESC = Nothing
            End If
        Else
            m_dsESC = Nothing
        End If

        ' get the team scores
        If bPlayers AndAlso (m_objScoringSettings.TeamGroupID > 0) Then
            objScoreCalculator.TeamGroupID = m_objScoringSettings.TeamGroupID
            m_dsTeamScores = objScoreCalculator.GetTournamentScores()
        Else
            m_dsTeamScores = Nothing
        End If

        ' unhook progress
        modTPPFunctions.ScoringUnhookProgressMessages(objScoreCalculator)
    End Sub
#End Region

    ''' <summary>
    ''' Writes one row's pairing cells: a zero-padded tee-sort key, the position, the course ID, a
    ''' sortable date, and two display texts that differ only in whether time or tee comes first.
    ''' </summary>
    Private Sub PopulatePlayerGridPairingInformation(ByVal nRowPos As Integer, ByVal nHour As Integer, ByVal nMinute As Integer, ByVal nTee As Integer, ByVal szSubTee As String, ByVal nPosition As Integer, ByVal objCourse As CCourse, ByVal objNames As CCourseHoleNames)
        Dim dtPair As Date
        Dim szCourse As String
        Dim szTeeName As String
        Dim szDisplay As String
        Dim objCourseHoleName As CCourseHoleName

        dtPair = TimeSerial(nHour, nMinute, 0)
        ' The tee is padded to two digits, e.g. tee 1 with sub-tee "A" gives "01A", so text
        ' sorting follows tee order and GetFirstScoreColumn can read the tee from the first two
        ' characters.
        grdPlayers(nRowPos, PlayerGridColumns.TeeSort) = String.Format("{0:00}{1}", nTee, szSubTee)   ' and set the required tee string
        grdPlayers(nRowPos, PlayerGridColumns.PositionSort) = nPosition     ' and set the position to the invisible column
        ' The course sort key falls back to 0 when no course is given.
        grdPlayers(nRowPos, PlayerGridColumns.CourseSort) = 0
        If (objCourse IsNot Nothing) Then
            grdPlayers(nRowPos, PlayerGridColumns.CourseSort) = objCourse.CourseID

        End If
        ' if both times/tees are 0, clear the teetime and tee time units
        If (nHour = 0) AndAlso (nMinute = 0) Then
            grdPlayers(nRowPos, PlayerGridColumns.TimeSort) = Nothing
            grdPlayers(nRowPos, PlayerGridColumns.TimeTee) = Nothing
            grdPlayers(nRowPos, PlayerGridColumns.TeeTime) = Nothing
        Else
            If (objCourse IsNot Nothing) Then
                szCourse = objCourse.FullShortName
            End If

            If (szCourse IsNot Nothing) AndAlso (szCourse.Length > 0) Then
                ' A non-empty course name gets a " - " prefix so it can be appended after the tee.
                szCourse = String.Format(" - {0}", szCourse)
            End If

            ' set to tee #
            szTeeName = nTee.ToString
            ' attempt to get the hole name with the tee number
            If objCourse IsNot Nothing Then
                If objNames IsNot Nothing Then
                    ' A course hole name for the tee number, when present and not empty, replaces
                    ' the plain number, so a named tenth hole shows its name.
                    objCourseHoleName = objNames.Find(nTee)
                End If
                If objCourseHoleName IsNot Nothing _
                        AndAlso (Not StringEmpty(objCourseHoleName.Name)) Then
                    szTeeName = objCourseHoleName.Name
                End If
            End If

            grdPlayers(nRowPos, PlayerGridColumns.TimeSort) = dtPair

            ' Format slots 3 and 4 are carriage return and line feed, so the time sits above the
            ' tee, e.g. "8:05 am" over "Tee: 1A - course"; the time text follows the current
            ' culture's short time format, lower-cased.
            szDisplay = String.Format("{0}{3}{4}Tee: {1}{2}{5}", dtPair.ToShortTimeString.ToLower, szTeeName, szSubTee, Convert.ToChar(13), Convert.ToChar(10), szCourse)
            grdPlayers(nRowPos, PlayerGridColumns.TimeTee) = szDisplay

            ' Same parts with the tee line first and the time on the second line.
            szDisplay = String.Format("Tee: {1}{2}{5}{3}{4}{0}", dtPair.ToShortTimeString.ToLower, szTeeName, szSubTee, Convert.ToChar(13), Convert.ToChar(10), szCourse)
            grdPlayers(nRowPos, PlayerGridColumns.TeeTime) = szDisplay
        End If
    End Sub

    ''' <summary>
    ''' Resolves the course and its hole names from a tournament tee ID, then calls the overload
    ''' above.
    ''' </summary>
    Private Sub PopulatePlayerGridPairingInformation(ByVal nRowPos As Integer, ByVal nHour As Integer, ByVal nMinute As Integer, ByVal nTee As Integer, ByVal szSubTee As String, ByVal nPosition As Integer, ByVal nTournamentTeeID As Integer, ByRef objHashNames As Hashtable)
        Dim objHoleTees As CCourseHoles
        Dim objCourse As CCourse
        Dim objNames As CCourseHoleNames

        objHoleTees = CType(m_objTeeHoles.Find(nTournamentTeeID), CCourseHoles)
        objCourse = objHoleTees.CourseTee().Course()
        ' The table caches hole names by course ID, so rows from the same course fetch the names
        ' once; a missing key returns Nothing and triggers the load and add.
        objNames = CType(objHashNames(objCourse.CourseID), CCourseHoleNames)
        If objNames Is Nothing Then
            objNames = objCourse.HoleNames()
            objHashNames.Add(objCourse.CourseID, objNames)
        End If
        PopulatePlayerGridPairingInformation(nRowPos, nHour, nMinute, nTee, szSubTee, nPosition, objCourse, objNames)
    End Sub

End Class
