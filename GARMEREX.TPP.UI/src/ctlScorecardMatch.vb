Imports GARMEREX.TPP.BusinessLayer
Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure.Utilities
Imports System.Globalization

Public Class ctlScorecardMatch
    Inherits System.Windows.Forms.UserControl

#Region " Member Constants and variables "

    'Constants
    Const mc_nMaxHoles As Integer = 18 'Maximum number of holes
    Const mc_szAllSquare = "AS" 'Code for All_Square score
    Const mc_szUp = "Up" 'Code for up score
    Const mc_chrX = "X"c 'Code for X score
    Const mc_chrC = "C"c 'Code for C score
    Const mc_nScoreC As Integer = -1
    Const mc_nScoreX As Integer = 9999
    Const mc_nScoreEmpty As Integer = 0
    Const mc_nStartHole As Integer = 1
    Const mc_nCols = 22 '1 fixed
    Const mc_nColsFixed = 1
    Const mc_nRows = 9 'Rows displayed, 5 on top fixed
    Const mc_nRowsFixed = 5

    'Member variables
    Dim m_nMatchResult(mc_nMaxHoles - 1) As Integer 'Result at hole (arr(0) = 1)
    ''' <summary>
    ''' Per hole, added to that hole's computed result.
    ''' </summary>
    Dim m_nMatchResultOffset(mc_nMaxHoles - 1) As Integer 'Offset of result between calculated result
    Dim m_nStartResult As Integer 'Initial (offset) to apply to all others
    Dim m_nMaxHoles As Integer 'Maximum holes in event (resets result)
    Dim m_nStartHole As Integer 'Starting hole in match
    Dim m_nRCHole As Integer 'Hole clicked to access context menu
    Dim m_bEnabled(mc_nMaxHoles - 1) As Boolean 'If hole is enabled
    Dim m_bSuddenDeath As Boolean 'If match is sudden death!
    Dim m_bFrozen As Boolean 'Freeze card and don't do calculations
    Dim m_bNoAdvance As Boolean 'Disable auto advance
    Dim m_bChangeEdit As Boolean 'Flag if editing changed values manually
    Dim m_bEntryOK As Boolean = True 'Flag to disable entry of 1st hole scores always
    Dim m_bCupMatch As Boolean = False 'Cup match scoring - no AS score can occur
    Dim m_nHoles As MatchPlayCardHoles 'Holes in card to display
    Dim m_bResultOnBottom As Boolean = False


    Public Structure ChangeArgs
        Public Player As MatchPlayPlayerPosition
        Public Hole As Integer
        Public Sub New(ByVal nPlayer As MatchPlayPlayerPosition, ByVal nHole As Integer)
            Player = nPlayer
            Hole = nHole
        End Sub
    End Structure

#End Region

#Region " Enums "

    Public Enum MatchPlayPlayerPosition
        A = 0
        B = 1
    End Enum

    ''' <summary>
    ''' These codes are compared as strokes: X at 9999 always loses and C at -1 always wins. 0 means
    ''' no score, so a real score of 0 cannot be stored.
    ''' </summary>
    Public Enum MatchPlayScore
        X = 9999
        C = -1
        Empty = 0
    End Enum

    Public Enum MatchPlayCardHoles
        MatchPlayCardHoles18 = 18
        MatchPlayCardHoles9 = 9
    End Enum

    ''' <summary>
    ''' Out sits between holes 9 and 10, so hole n from 10 up is in column n+1.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Name = 0
        Hole1 = 1
        Hole2 = 2
        Hole3 = 3
        Hole4 = 4
        Hole5 = 5
        Hole6 = 6
        Hole7 = 7
        Hole8 = 8
        Hole9 = 9
        Front = 10
        Hole10 = 11
        Hole11 = 12
        Hole12 = 13
        Hole13 = 14
        Hole14 = 15
        Hole15 = 16
        Hole16 = 17
        Hole17 = 18
        Hole18 = 19
        Back = 20
        Total = 21
    End Enum

    ''' <summary>
    ''' Rows 0 to 4 are the fixed header. ScoreA and ScoreB show the status; MemberA and MemberB
    ''' hold strokes.
    ''' </summary>
    Private Enum GARMEREXGridRows
        Hole = 0
        CourseHole = 1
        Par = 2
        Yards = 3
        Handicap = 4
        ScoreA = 5
        MemberA = 6
        MemberB = 7
        ScoreB = 8
    End Enum

#End Region

#Region " Events "

    Public Event Change As ChangeEventHandler
    Public Event Advance As AdvanceEventHandler

#End Region

#Region " Public functions for adding players "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        SetupControl()
    End Sub

    ''' <summary>
    ''' Fills the header rows and scores from a stored match. The card is frozen while loading so
    ''' SetScore does not redo sums for each hole. Status and sums are calculated once at the end.
    ''' nStartHole is the event hole that card hole 1 stands for.
    ''' </summary>
    Public Sub LoadFromMatch(ByVal objMatch As CMatch, ByVal nStartTee As Integer, ByVal objTee As CTournamentTee, ByVal nStartHole As Integer, Optional ByVal nResultStart As Integer = 0)

        Dim objMatchGroupRound As CMatchGroupRound = objMatch.MatchGroupRound
        Dim bShowPlayers As Boolean = objMatchGroupRound.MatchGroup.Flight.FlightGroup.Players
        Dim nLength As Integer = objMatchGroupRound.TournamentRound.RoundLength
        Dim objHoleNames As CCourseHoleNames = objTee.TeeObject.Course.HoleNames
        Dim objPlayoffHoles As CMatchGroupRoundPlayoffHoles
        Dim objHole As CCourseHole
        Dim objHoleName As CCourseHoleName

        Dim i, nHoleValue, nLength9, nLength18, nPar9, nPar18, nHoleIndex As Integer
        Dim nColGrid As GARMEREXGridColumns
        Dim szPlayer1 As String
        Dim szPlayer2 As String

        ' Playoff holes are read only for a sudden-death card, so SuddenDeath must be set before
        ' this call. Otherwise the regular hole loop runs.
        If m_bSuddenDeath Then
            objPlayoffHoles = objMatchGroupRound.PlayoffHoles
        End If

        m_bFrozen = True
        m_nStartResult = nResultStart
        m_bCupMatch = objMatchGroupRound.MatchGroup.MatchType = TPPMatchGroupTypes.CupMatch

        Dim objHoles As CCourseHoles = objTee.TeeObject.Holes()

        If objPlayoffHoles Is Nothing OrElse objPlayoffHoles.PlayoffHoles Is Nothing OrElse objPlayoffHoles.PlayoffHoles.Length = 0 Then
            'Set up header information and totals (must accumulate and total after displayhole determination)

            '04/2007 Where assigning with the tournament starting hole, we must subtract 1 from the hole to determine
            'where the match will start (so if we assign at hole 1, we must start grid at match hole 1; if at 4, then we start
            'at match hole 5 necessitating the minus 1 recalc
            For Each objHole In objHoles
                'GARMEREX-346
                i = nStartTee + objHole.Hole - 1
                ' The card slot follows play order from the starting tee: (tee + hole - 1) mod 18,
                ' with 0 becoming 18. Example: tee 10 puts course hole 1 in slot 10, hole 9 in
                ' slot 18 and hole 10 in slot 1.
                i = i Mod mc_nMaxHoles
                If i = 0 Then i = mc_nMaxHoles

                nHoleValue = objHole.Par
                ' The Out and In sums follow card slots, not course hole numbers.
                If i <= 9 Then nPar9 += nHoleValue Else nPar18 += nHoleValue

                Par(i) = nHoleValue
                nHoleValue = objHole.Length

                If i <= 9 Then nLength9 += nHoleValue Else nLength18 += nHoleValue

                Length(i) = nHoleValue

                objHoleName = objHoleNames.Find(objHole.Hole)
                If objHoleName Is Nothing OrElse General.StringEmpty(objHoleName.Name) Then
                    CourseHole(i) = objHole.Hole.ToString()
                Else
                    CourseHole(i) = objHoleName.Name
                End If
                Handicap(i) = objHole.Handicap
            Next
        Else 'Handle playoffs (16, 17, 18 sequence)
            Dim aPoints As Integer()
            aPoints = objPlayoffHoles.PlayoffHoles
            i = 0
            ' Playoff holes repeat in list order to fill the card. Example: 16,17,18 fills slots 1
            ' to 6 with 16,17,18,16,17,18. The card size comes from the round length, the same
            ' rule that sets DisplayHoles below.
            For nHoleCount As Integer = 1 To If(nLength < mc_nMaxHoles, MatchPlayCardHoles.MatchPlayCardHoles9, MatchPlayCardHoles.MatchPlayCardHoles18)
                i += 1
                nHoleIndex = (nHoleCount - 1) Mod aPoints.Length

                objHole = objHoles.Find(Convert.ToInt16(aPoints(nHoleIndex)))

                nHoleValue = objHole.Par
                If i <= 9 Then nPar9 += nHoleValue Else nPar18 += nHoleValue

                Par(i) = nHoleValue
                nHoleValue = objHole.Length

                If i <= 9 Then nLength9 += nHoleValue Else nLength18 += nHoleValue

                Length(i) = nHoleValue

                objHoleName = objHoleNames.Find(objHole.Hole)
                If objHoleName Is Nothing OrElse General.StringEmpty(objHoleName.Name) Then
                    CourseHole(i) = objHole.Hole.ToString()
                Else
                    CourseHole(i) = objHoleName.Name
                End If
                Handicap(i) = objHole.Handicap
            Next

        End If

        'Set the total fields
        With grdCard
            ' Zero totals are left blank rather than shown as 0.
            If nPar9 > 0 Then
                .Item(2, 10) = nPar9
            Else
                .Item(2, 10) = Nothing
            End If
            If nPar18 > 0 Then
                .Item(2, 20) = nPar18
            Else
                .Item(2, 20) = Nothing
            End If
            If nPar9 + nPar18 > 0 Then
                .Item(2, 21) = nPar18 + nPar9
            Else
                .Item(2, 21) = Nothing
            End If
            If nLength9 > 0 Then
                .Item(3, 10) = nLength9
            Else
                .Item(3, 10) = Nothing
            End If
            If nLength18 > 0 Then
                .Item(3, 20) = nLength18
            Else
                .Item(3, 20) = Nothing
            End If
            If nLength9 + nLength18 > 0 Then
                .Item(3, 21) = nLength18 + nLength9
            Else
                .Item(3, 21) = Nothing
            End If
        End With

        'Set display format 
        If nLength < mc_nMaxHoles Then
            ' A round shorter than 18 holes gives a 9-hole card, which hides Out, holes 10 to 18
            ' and In.
            DisplayHoles = MatchPlayCardHoles.MatchPlayCardHoles9
        Else
            DisplayHoles = MatchPlayCardHoles.MatchPlayCardHoles18
        End If

        'Set display of players (GARMEREX-463)
        With objMatch
            If bShowPlayers Then
                szPlayer1 = .ATournamentPlayer.NameFull
                szPlayer2 = .BTournamentPlayer.NameFull
            Else
                'GARMEREX-464
                szPlayer1 = .ATeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                szPlayer2 = .BTeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
            End If
            ' The seed goes in front of the name, e.g. "3: " followed by the name.
            szPlayer1 = String.Format("{0}: {1}", .ASeed, szPlayer1)
            szPlayer2 = String.Format("{0}: {1}", .BSeed, szPlayer2)
            MatchName(MatchPlayPlayerPosition.A) = szPlayer1
            MatchName(MatchPlayPlayerPosition.B) = szPlayer2

            'Set hole numbers on the card
            For i = 1 To mc_nMaxHoles
                ' The header row shows event hole numbers. With nStartHole 4, card holes 1 to 18
                ' read 4 to 21.
                HoleLabel(i) = i + nStartHole - 1
            Next

            Dim objMatchHoles As CMatchHoles = .Holes
            Dim objMatchHole As CMatchHole
            Dim nMaxGridHole, nMaxMatchHole, nCount, nMaxHoleWithScore As Integer
            nMaxGridHole = nStartHole
            nMaxMatchHole = 1
            nCount = 1
            nMaxHoleWithScore = 1

            'Set the scores on the card for the displayed holes
            'and save latest hole number that shows first result being entered (could be AS though)
            While nMaxGridHole - nStartHole + 1 <= mc_nMaxHoles
                ' Match holes are stored by event hole number. The card hole is nMaxGridHole -
                ' nStartHole + 1.
                objMatchHole = objMatchHoles.Find(nMaxGridHole)
                If objMatchHole IsNot Nothing Then
                    SetScore(MatchPlayPlayerPosition.A, nMaxMatchHole, objMatchHole.AScore, objMatchHole.AScoreType)
                    SetScore(MatchPlayPlayerPosition.B, nMaxMatchHole, objMatchHole.BScore, objMatchHole.BScoreType)
                    ' Stored manual adjustments are restored along with the scores.
                    ResultOffset(nMaxMatchHole) = objMatchHole.ResultOffset
                    ' nCount ends one past the loaded holes, at the hole due for entry next.
                    nCount += 1
                    nMaxHoleWithScore = nMaxMatchHole
                Else
                    ' A missing hole followed by a stored one is filled with X for both sides,
                    ' which halves it. Without this the status pass would treat the hole as
                    ' unplayed, disable the holes after it and erase their loaded scores.
                    If objMatchHoles.Find(nMaxGridHole + 1) IsNot Nothing Then
                        'Set the score to X to make sure the result is calculated and displayed properly
                        'We take the X score as X9999 for the holes where the scores don't exist so no need to input score
                        'for this hole
                        SetScore(MatchPlayPlayerPosition.A, nMaxMatchHole, MatchPlayScore.X, TPPMatchHoleScoreType.X)
                        SetScore(MatchPlayPlayerPosition.B, nMaxMatchHole, MatchPlayScore.X, TPPMatchHoleScoreType.X)
                        ResultOffset(nMaxMatchHole) = 0
                        nCount += 1
                        nMaxHoleWithScore = nMaxMatchHole
                    End If
                End If
                nMaxGridHole += 1
                nMaxMatchHole += 1
            End While
            CalculateMatchResults()
            'Calculate sums
            CalculateScoreSums(MatchPlayPlayerPosition.A)
            CalculateScoreSums(MatchPlayPlayerPosition.B)

            'Default the editing cell
            With grdCard
                .Row = GARMEREXGridRows.MemberA
                ' GetColumnEnumFromHole accepts only 1 to 18, so a full card goes straight to the
                ' last scored hole.
                If nCount <= m_nHoles Then
                    nColGrid = GetColumnEnumFromHole(nCount)
                    .Col = nColGrid
                    ' Setting .Col is refused by BeforeRowColChange when the hole is disabled,
                    ' e.g. once the match is decided. The cursor then falls back to the last
                    ' scored hole.
                    If .Col <> nColGrid AndAlso nMaxHoleWithScore > 0 Then
                        nColGrid = GetColumnEnumFromHole(nMaxHoleWithScore)
                        .Col = nColGrid
                    End If
                Else
                    If nMaxHoleWithScore > 0 Then
                        .Col = GetColumnEnumFromHole(nMaxHoleWithScore)
                    Else
                        .Col = GARMEREXGridColumns.Hole1
                    End If
                End If
            End With
        End With

        m_bFrozen = False

    End Sub

    Private Function CalculateHoleResult(ByVal nHole As Integer, ByRef bEntered As Boolean) As Integer
        Dim nScoreA, nScoreB, nSum As Integer
        'Get the scores at the hole for calculations
        nScoreA = GetHoleScore(nHole, MatchPlayPlayerPosition.A)
        nScoreB = GetHoleScore(nHole, MatchPlayPlayerPosition.B)
        ' A hole counts only when both sides have a non-zero score. Otherwise the function returns
        ' 0 and bEntered tells the caller to stop.
        bEntered = nScoreA <> 0 AndAlso nScoreB <> 0
        If bEntered Then
            ' B's strokes are compared with A's. The result is +1 when B took more (A wins the
            ' hole), -1 when A took more, and 0 for a half. Example: A 4, B 5 gives +1. With X
            ' stored as 9999 and C as -1, an X always loses to a number and a C always wins. Two X
            ' or two C halve the hole.
            nSum = nScoreB.CompareTo(nScoreA)
            ' The manual adjustment is applied only once both scores are in. An offset of +1 on a
            ' halved hole gives A the hole.
            nSum += ResultOffset(nHole)
            Return nSum
        Else
            Exit Function
        End If
    End Function

    Public Function MatchResultAtHole(ByVal nHole As Integer) As Integer
        Return m_nMatchResult(nHole - 1)
    End Function

    ''' <summary>
    ''' Fills Out, In and Total for one player's stroke row. Any X or C in a nine replaces that
    ''' nine's sum, and the total, with "X". A zero sum shows blank. "C5" counts as special because
    ''' GetHoleScore is read without bReturnMostLikely.
    ''' </summary>
    Private Sub CalculateScoreSums(ByVal nPlayer As MatchPlayPlayerPosition)

        Dim bFrontHasSpecial, bBackHasSpecial As Boolean
        Dim nFront, nBack As Integer
        'Determine member/score rows based on player
        Dim nMemberRow As GARMEREXGridRows, nScoreRow As GARMEREXGridRows = GARMEREXGridRows.ScoreA, i, nScore As Integer

        GetPlayerRows(nPlayer, nMemberRow, nScoreRow)

        'Go through the scores accumulating their totals and then show the total
        For i = 1 To 9
            nScore = GetHoleScore(i, nPlayer)
            Select Case nScore
                Case MatchPlayScore.X
                    bFrontHasSpecial = True 'Special scores chars to be displayed
                Case MatchPlayScore.C
                    bFrontHasSpecial = True
                Case MatchPlayScore.Empty
                    'Do nothing - empty
                Case Else
                    nFront += nScore 'Increment sum
            End Select
        Next

        'Back 9
        For i = 10 To mc_nMaxHoles
            nScore = GetHoleScore(i, nPlayer)
            Select Case nScore
                Case MatchPlayScore.X
                    bBackHasSpecial = True 'Special scores chars to be displayed
                Case MatchPlayScore.C
                    bBackHasSpecial = True
                Case MatchPlayScore.Empty
                    'Do nothing - empty
                Case Else
                    nBack += nScore 'Increment sum
            End Select
        Next

        'Show the front 9 score
        If bFrontHasSpecial Then
            ' Columns 10, 20 and 21 are Front, Back and Total.
            grdCard.Item(nMemberRow, 10) = mc_chrX
        ElseIf nFront > 0 Then
            grdCard.Item(nMemberRow, 10) = nFront
        Else
            grdCard.Item(nMemberRow, 10) = Nothing
        End If

        'Show the back 9 score
        If bBackHasSpecial Then
            grdCard.Item(nMemberRow, 20) = mc_chrX
        ElseIf nBack > 0 Then
            grdCard.Item(nMemberRow, 20) = nBack
        Else
            grdCard.Item(nMemberRow, 20) = Nothing
        End If

        'Now, show the holes total card
        If bFrontHasSpecial OrElse bBackHasSpecial Then
            grdCard.Item(nMemberRow, 21) = mc_chrX
        ElseIf nFront + nBack > 0 Then
            grdCard.Item(nMemberRow, 21) = nFront + nBack
        Else
            grdCard.Item(nMemberRow, 21) = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Sets the style only. Whether a hole can be edited comes from m_bEnabled.
    ''' </summary>
    Private Sub EnableHole(ByVal nHole As Integer, ByVal bEnable As Boolean)
        With grdCard
            Dim nCol As Integer = .Cols(nHole.ToString).Index
            Dim objStyle As CellStyle
            'Set cell style based on if it is enabled (editable) or not (frozen)
            If bEnable Then
                objStyle = .Styles("Editable")
            Else
                objStyle = .Styles.Fixed
            End If

            .SetCellStyle(GARMEREXGridRows.MemberA, nCol, objStyle)
            .SetCellStyle(GARMEREXGridRows.MemberB, nCol, objStyle)

        End With
    End Sub

    Private Sub CalculateMatchResults()
        Dim bEntered, bDone As Boolean
        Dim nResult, nHolesLeft, nNextHole As Integer

        'Setup initial conditions (with result)
        nResult = m_nStartResult
        ' With FirstHoleOK off the pass starts as done, so every hole is disabled and every
        ' entered score is cleared.
        bDone = Not m_bEntryOK

        'Loop through the holes and calculate "up" for each hole
        For i As Integer = 1 To mc_nMaxHoles
            m_bEnabled(i - 1) = Not bDone 'Enable hole (disable all other holes in one is done)
            EnableHole(i, m_bEnabled(i - 1))
            'If done then change all scores/results on card and match results
            If bDone Then
                SetScore(MatchPlayPlayerPosition.A, i, MatchPlayScore.Empty)
                SetScore(MatchPlayPlayerPosition.B, i, MatchPlayScore.Empty)

                grdCard.Item(GARMEREXGridRows.ScoreA, i.ToString) = Nothing
                grdCard.Item(GARMEREXGridRows.ScoreB, i.ToString) = Nothing
            Else
                'Calculate this hole's score
                Dim nResultChange As Integer
                nResultChange = CalculateHoleResult(i, bEntered)
                'If entered, then update the display based on src and which row hole is shown in
                If bEntered Then
                    'Toatl up the result
                    nResult = nResult + nResultChange
                    Dim szResult As String
                    'Update text output if yes and X up
                    If nResult = 0 Then
                        szResult = mc_szAllSquare
                    Else
                        szResult = String.Format("{0} {1}", Math.Abs(nResult), "up")
                    End If
                    'Determine if done (if more up than remaining holes
                    nHolesLeft = m_nMaxHoles - m_nStartHole + 1 - i
                    bDone = nResult <> 0 AndAlso Math.Abs(nResult) > nHolesLeft
                    'Show match complete also if last hole
                    If bDone And nHolesLeft > 0 Then
                        szResult = String.Format("{0} & {1}", Math.Abs(nResult), nHolesLeft)
                    End If
                    'If sudden death and there is a result then done
                    'GARMEREX~272
                    If m_bSuddenDeath And nResult <> 0 Then
                        bDone = True
                    End If
                    'Display in appropriate player's row
                    Select Case nResult
                        Case Is > 0
                            grdCard.Item(GARMEREXGridRows.ScoreA, i.ToString) = szResult
                            grdCard.Item(GARMEREXGridRows.ScoreB, i.ToString) = Nothing
                        Case Is < 0
                            grdCard.Item(GARMEREXGridRows.ScoreB, i.ToString) = szResult
                            grdCard.Item(GARMEREXGridRows.ScoreA, i.ToString) = Nothing
                        Case 0
                            'Go back through the results to find first result (first change is what it defaults to go back to)
                            Dim bShowTop As Boolean
                            nNextHole = i - 1
                            Dim nFoundResult As Integer
                            bShowTop = Not m_bResultOnBottom
                            While nNextHole >= 1
                                nFoundResult = m_nMatchResult(nNextHole - 1)
                                Select Case nFoundResult
                                    Case 0 'Can't determine so keep looking
                                    Case Is < 0
                                        bShowTop = False
                                        nNextHole = 0
                                    Case Is > 0
                                        bShowTop = True
                                        nNextHole = 0
                                End Select
                                nNextHole = nNextHole - 1
                            End While

                            If bShowTop Then
                                grdCard.Item(GARMEREXGridRows.ScoreA, i.ToString) = szResult
                                grdCard.Item(GARMEREXGridRows.ScoreB, i.ToString) = Nothing
                            Else
                                grdCard.Item(GARMEREXGridRows.ScoreB, i.ToString) = szResult
                                grdCard.Item(GARMEREXGridRows.ScoreA, i.ToString) = Nothing
                            End If
                    End Select
                Else
                    ' The first hole without both scores ends the pass. That hole stays editable,
                    ' but every later hole is disabled and its scores are erased. Clearing a
                    ' middle hole therefore wipes all holes after it.
                    bDone = True
                    grdCard.Item(GARMEREXGridRows.ScoreB, i.ToString) = Nothing
                    grdCard.Item(GARMEREXGridRows.ScoreA, i.ToString) = Nothing
                End If
            End If
            ' Holes after the end keep the final status, so index 17 always holds the latest
            ' standing. MatchCompleted reads it there.
            m_nMatchResult(i - 1) = nResult 'Save the result at this hole
        Next
    End Sub

    Public Sub Clear()
        m_bFrozen = True 'Don't allow the changes to be looped through
        'Loop through the same holes as requested (don't memset as the # holes may .ne. #1)
        For i As Integer = 1 To mc_nMaxHoles
            grdCard.Item(GARMEREXGridRows.MemberA, i.ToString) = Nothing
            grdCard.Item(GARMEREXGridRows.MemberB, i.ToString) = Nothing
        Next

        'Reset begin cell
        grdCard.Row = GARMEREXGridRows.MemberA
        grdCard.Col = 1

        ' Unfreezing before the status pass matters. Totals are refreshed through SetScore on the
        ' disabled holes, which recalculates sums only when not frozen.
        m_bFrozen = False

        'Do calculations (must be done last to recalc changes from previous card)
        CalculateMatchResults()

    End Sub

    ''' <summary>
    ''' A cup match is complete once every displayed hole has both scores. Otherwise the match is
    ''' decided when the status exceeds the holes left in the event. With no valid nAtHole, the
    ''' final standing and HolesPlayed are used. Example: 3 up after 16 of 18 from hole 1 leaves 2,
    ''' so it is complete.
    ''' </summary>
    Public Function MatchCompleted(Optional ByVal nAtHole As Integer = 0) As Boolean

        If m_bCupMatch AndAlso HolesPlayed = m_nHoles Then
            Return True
        End If

        Dim nResult As Integer
        If nAtHole <= 0 OrElse nAtHole > m_nHoles Then
            nResult = MatchResultAtHole(mc_nMaxHoles)
            Return nResult <> 0 AndAlso Math.Abs(nResult) > (m_nMaxHoles - (m_nStartHole + HolesPlayed - 1))
        Else
            nResult = MatchResultAtHole(nAtHole)
            Return nResult <> 0 AndAlso Math.Abs(nResult) > (m_nMaxHoles - (m_nStartHole + nAtHole - 1))
        End If

    End Function

    Private Sub SetupCard()
        Dim bShowAllHoles As Boolean = m_nHoles = MatchPlayCardHoles.MatchPlayCardHoles18
        ' The range Front to Back covers Out, holes 10 to 18 and In. Total stays visible.
        For i As GARMEREXGridColumns = GARMEREXGridColumns.Front To GARMEREXGridColumns.Back
            grdCard.Cols(i).Visible = bShowAllHoles
        Next
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' The setter writes the label to both the stroke and status rows so the merged fixed name
    ''' column shows one label across them.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Default Public Property MatchName(ByVal nPlayer As MatchPlayPlayerPosition) As String
        Get
            Dim nMemberRow As GARMEREXGridRows, nScoreRow As GARMEREXGridRows = GARMEREXGridRows.ScoreA
            GetPlayerRows(nPlayer, nMemberRow, nScoreRow)
            Return Convert.ToString(grdCard(nMemberRow, 0))
        End Get
        Set(ByVal Value As String)
            Dim nMemberRow, nScoreRow As GARMEREXGridRows
            GetPlayerRows(nPlayer, nMemberRow, nScoreRow)
            'Set name in both member and score rows
            With grdCard
                .Item(nMemberRow, 0) = Value
                .Item(nScoreRow, 0) = Value
            End With
        End Set
    End Property

    ''' <summary>
    ''' Returns the last card hole with both scores, or 0 when there is none. This relies on there
    ''' being no gaps, which the status pass enforces by clearing holes after the first incomplete
    ''' one.
    ''' </summary>
    Public ReadOnly Property HolesPlayed() As Integer
        Get
            Dim i, nScoreA, nScoreB As Integer
            'Loop through the data to find the 1st hole played then return it
            'you can assume that 1-x have scores in them (no gaps)
            For i = mc_nMaxHoles To 1 Step -1
                nScoreA = GetHoleScore(i, MatchPlayPlayerPosition.A)
                nScoreB = GetHoleScore(i, MatchPlayPlayerPosition.B)
                If nScoreA <> 0 AndAlso nScoreB <> 0 Then
                    HolesPlayed = i
                    Exit For
                End If
            Next
        End Get
    End Property

    ''' <summary>
    ''' Writes a score as grid text. Empty clears the cell. The C and X types give a bare "C" or "X"
    ''' for the sentinel values, or a prefix such as "X5". Actual gives the number. Sums are redone
    ''' only when not frozen; the match status is never redone here.
    ''' </summary>
    Private Sub SetScore(ByVal nPlayer As MatchPlayPlayerPosition, ByVal nHole As Integer, ByVal nScore As Integer, _
                         Optional ByVal nScoreType As TPPMatchHoleScoreType = TPPMatchHoleScoreType.Regular)
        'Returns if the score type of C, X or Actual for the hole
        'Determine member/score rows based on player
        Dim nMemberRow, nScoreRow As GARMEREXGridRows, szScore As String
        GetPlayerRows(nPlayer, nMemberRow, nScoreRow)
        If nScore = MatchPlayScore.Empty Then
            szScore = Nothing
        Else
            Select Case nScoreType
                Case TPPMatchHoleScoreType.C
                    If nScore = MatchPlayScore.X OrElse nScore = MatchPlayScore.C Then
                        szScore = CStr(mc_chrC)
                    Else
                        szScore = String.Format("{0}{1}", mc_chrC, nScore)
                    End If
                Case TPPMatchHoleScoreType.X
                    If nScore = MatchPlayScore.X OrElse nScore = MatchPlayScore.C Then
                        szScore = CStr(mc_chrX)
                    Else
                        szScore = String.Format("{0}{1}", mc_chrX, nScore)
                    End If
                Case TPPMatchHoleScoreType.Regular
                    szScore = nScore.ToString
            End Select
        End If

        'Set the value on the grid
        grdCard(nMemberRow, nHole.ToString) = szScore

        'Recalculate the front and back totals (if required)
        If Not m_bFrozen Then
            CalculateScoreSums(nPlayer)
        End If

    End Sub

    ''' <summary>
    ''' Reads the prefix only, so "C5" reports C.
    ''' </summary>
    Public ReadOnly Property ScoreType(ByVal nPlayer As MatchPlayPlayerPosition, ByVal nHole As Integer) As TPPMatchHoleScoreType
        Get
            Select Case GetHoleScore(nHole, nPlayer)
                Case MatchPlayScore.X
                    Return TPPMatchHoleScoreType.X
                Case MatchPlayScore.C
                    Return TPPMatchHoleScoreType.C
                Case Else
                    Return TPPMatchHoleScoreType.Regular
            End Select
        End Get
    End Property
    ''' <summary>
    ''' The getter reports whether B's status row at hole 18 has text. The setter only picks which
    ''' row an all-square status uses when no side has led yet.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ResultOnBottom() As Boolean
        Get
            Dim szResult As String
            szResult = Convert.ToString(grdCard(GARMEREXGridRows.ScoreB, GARMEREXGridColumns.Hole18))
            Return Not szResult Is Nothing AndAlso szResult.Length > 0
        End Get
        Set(ByVal Value As Boolean)
            m_bResultOnBottom = Value
        End Set
    End Property
    ''' <summary>
    ''' "X5" returns 5, a bare "X" returns 9999 and a bare "C" returns -1.
    ''' </summary>
    Public ReadOnly Property Score(ByVal nPlayer As MatchPlayPlayerPosition, ByVal nHole As Integer) As Integer
        Get
            Return GetHoleScore(nHole, nPlayer, True)
        End Get
    End Property

    ''' <summary>
    ''' Takes card holes 1 to 18; other values throw IndexOutOfRangeException. A positive value
    ''' favours A.
    ''' </summary>
    Public Property ResultOffset(ByVal nHole As Integer) As Integer
        Get
            Return m_nMatchResultOffset(nHole - 1)
        End Get
        Set(ByVal Value As Integer)
            m_nMatchResultOffset(nHole - 1) = Value
        End Set
    End Property

    Public Property CourseHole(ByVal nHole As Integer) As String
        Get
            If grdCard(GARMEREXGridRows.CourseHole, nHole.ToString) IsNot Nothing Then
                Return Convert.ToString(grdCard(GARMEREXGridRows.CourseHole, nHole.ToString))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As String)
            grdCard(GARMEREXGridRows.CourseHole, nHole.ToString) = Value
        End Set
    End Property

    ''' <summary>
    ''' Hole columns are addressed by name, "1" to "18", so hole 10 lands in grid column 11 after
    ''' Out. An empty cell returns Nothing, which reads as 0.
    ''' </summary>
    Public Property Par(ByVal nHole As Integer) As Integer
        Get
            If grdCard(GARMEREXGridRows.Par, nHole.ToString) IsNot Nothing Then
                Return Convert.ToInt32(grdCard(GARMEREXGridRows.Par, nHole.ToString))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Integer)
            grdCard(GARMEREXGridRows.Par, nHole.ToString) = Value
        End Set
    End Property

    Public Property Length(ByVal nHole As Integer) As Integer
        Get
            If grdCard(GARMEREXGridRows.Yards, nHole.ToString) IsNot Nothing Then
                Return Convert.ToInt32(grdCard(GARMEREXGridRows.Yards, nHole.ToString))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Integer)
            grdCard(GARMEREXGridRows.Yards, nHole.ToString) = Value
        End Set
    End Property
    Public Property Handicap(ByVal nHole As Integer) As Integer
        Get
            If grdCard(GARMEREXGridRows.Handicap, nHole.ToString) IsNot Nothing Then
                Return Convert.ToInt32(grdCard(GARMEREXGridRows.Handicap, nHole.ToString))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Integer)
            grdCard(GARMEREXGridRows.Handicap, nHole.ToString) = Value
        End Set
    End Property
    Public Property HoleLabel(ByVal nHole As Integer) As Integer
        Get
            If grdCard(GARMEREXGridRows.Hole, nHole.ToString) IsNot Nothing Then
                Return Convert.ToInt32(grdCard(GARMEREXGridRows.Hole, nHole.ToString))
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Integer)
            grdCard(GARMEREXGridRows.Hole, nHole.ToString) = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property LabelFront() As String
        Get
            Return Convert.ToString(grdCard(0, GARMEREXGridColumns.Front))
        End Get
        Set(ByVal Value As String)
            grdCard(0, GARMEREXGridColumns.Front) = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property LabelBack() As String
        Get
            Return Convert.ToString(grdCard(0, GARMEREXGridColumns.Back))
        End Get
        Set(ByVal Value As String)
            grdCard(0, GARMEREXGridColumns.Back) = Value
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property LabelTotal() As String
        Get
            Return Convert.ToString(grdCard(0, GARMEREXGridColumns.Total))
        End Get
        Set(ByVal Value As String)
            grdCard(0, GARMEREXGridColumns.Total) = Value
        End Set
    End Property

    Public Property DisplayHoles() As MatchPlayCardHoles
        Get
            Return m_nHoles
        End Get
        Set(ByVal Value As MatchPlayCardHoles)
            m_nHoles = Value
            SetupCard()
        End Set
    End Property

    ''' <summary>
    ''' Must be set before LoadFromMatch for the playoff hole sequence to be loaded.
    ''' </summary>
    Public Property SuddenDeath() As Boolean
        Get
            Return m_bSuddenDeath
        End Get
        Set(ByVal Value As Boolean)
            'WHen set, will indicate WHERE the sudden death match begins (at this hole and forward)
            m_bSuddenDeath = Value
        End Set
    End Property

    ''' <summary>
    ''' When false, the next status pass disables and clears every hole.
    ''' </summary>
    Public Property FirstHoleOK() As Boolean
        Get
            Return m_bEntryOK
        End Get
        Set(ByVal Value As Boolean)
            m_bEntryOK = Value
            'Position column cursor at first hole if changed
            If Not m_bEntryOK Then
                grdCard.Select(GARMEREXGridRows.MemberA, GARMEREXGridColumns.Hole1)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Used only in the holes-left arithmetic. Setting it does not recalculate.
    ''' </summary>
    Public Property StartHole() As Integer
        Get
            Return m_nStartHole
        End Get
        Set(ByVal Value As Integer)
            'Used to indicate the starting hole in the match for resetting offsets
            m_nStartHole = Value
        End Set
    End Property

    Public Property MaxHoles() As Integer
        Get
            Return m_nMaxHoles
        End Get
        Set(ByVal Value As Integer)
            'Changes the maximum holes in the event (resets match when done)
            m_nMaxHoles = Value
        End Set
    End Property

    ''' <summary>
    ''' The status carried in before card hole 1, positive when A is up. Setting it recalculates at
    ''' once. LoadFromMatch sets the field directly and recalculates after the scores are in.
    ''' </summary>
    Public Property MatchResultStart() As Integer
        Get
            Return m_nStartResult
        End Get
        Set(ByVal Value As Integer)
            m_nStartResult = Value
            InitResultArray(m_nStartResult) 'Set entire array to starting offset
            CalculateMatchResults()
        End Set
    End Property


#End Region

#Region " Support functions "

    Private Sub SetupControl()
        'Called to setup resultoffset (0, not AS) and MatchPlayCardHoles
        InitResultArray(0)
        m_nHoles = MatchPlayCardHoles.MatchPlayCardHoles18
        m_nMaxHoles = mc_nMaxHoles
        m_nStartHole = mc_nStartHole
        m_bSuddenDeath = False 'False by default

        'Setup the Card
        SetupGrid()
    End Sub


    ''' <summary>
    ''' Rows 6 and 7 are MemberA and MemberB. Blank or unreadable text returns 0, and a typed "0"
    ''' also reads as empty.
    ''' </summary>
    Private Function GetHoleScore(ByVal nHole As Integer, ByVal nPlayer As MatchPlayPlayerPosition, Optional ByVal bReturnMostLikely As Boolean = False) As Integer
        'Returns the score of as integer (using 9999 for X and -1 for C as the score)
        Dim szScore As String, chrFirstChar As Char, szScoreOnly As String, nScore As Double

        If nPlayer = MatchPlayPlayerPosition.A Then
            szScore = Convert.ToString(grdCard(6, nHole.ToString))
        Else
            szScore = Convert.ToString(grdCard(7, nHole.ToString))
        End If

        If szScore Is Nothing OrElse szScore.Length = 0 Then
            'No score entered
            Return MatchPlayScore.Empty
        ElseIf Double.TryParse(szScore, NumberStyles.Integer, NumberFormatInfo.CurrentInfo, nScore) Then
            'Score entered is a pure score nothing special
            Return Convert.ToInt32(nScore)
        Else
            'Special score - is it X or C?
            chrFirstChar = Char.ToUpper(szScore(0))
            ' Without bReturnMostLikely a C or X prefix always gives the sentinel. With it, the
            ' number after the prefix is returned when there is one.
            If chrFirstChar = mc_chrC OrElse chrFirstChar = mc_chrX Then
                If bReturnMostLikely Then
                    szScoreOnly = szScore.Substring(1)
                    If Double.TryParse(szScoreOnly, NumberStyles.Integer, NumberFormatInfo.CurrentInfo, nScore) Then
                        Return Convert.ToInt32(nScore)
                    ElseIf chrFirstChar = mc_chrC Then
                        Return MatchPlayScore.C
                    Else
                        Return MatchPlayScore.X
                    End If
                Else
                    If chrFirstChar = mc_chrC Then Return MatchPlayScore.C Else Return MatchPlayScore.X
                End If
            Else
                ' Any other leading character reads as empty.
                Return MatchPlayScore.Empty
            End If
        End If

    End Function
    ''' <summary>
    ''' Takes only 1 to 18; any other value makes Enum.Parse throw. Hole 10 maps to column 11,
    ''' skipping Front.
    ''' </summary>
    Private Function GetColumnEnumFromHole(ByVal nHole As Integer) As GARMEREXGridColumns
        Return CType([Enum].Parse(GetType(GARMEREXGridColumns), String.Format("Hole{0}", nHole)), GARMEREXGridColumns)
    End Function

    ''' <summary>
    ''' Returns 0 for the name and total columns; otherwise returns the digits after "Hole".
    ''' </summary>
    Private Function GetHoleFromGridColumns(ByVal nCol As GARMEREXGridColumns) As Integer
        Dim szCol As String
        Select Case nCol
            Case GARMEREXGridColumns.Name, GARMEREXGridColumns.Front, GARMEREXGridColumns.Back, GARMEREXGridColumns.Total
                Return 0
            Case Else
                szCol = nCol.ToString()
                Return Integer.Parse(szCol.Substring(4))
        End Select
    End Function

    Private Sub GetPlayerRows(ByVal nPlayer As MatchPlayPlayerPosition, ByRef nMember As GARMEREXGridRows, Optional ByRef nScore As GARMEREXGridRows = GARMEREXGridRows.ScoreA)
        'Returns based on which player is passed (convenience function)
        If nPlayer = MatchPlayPlayerPosition.A Then
            nMember = GARMEREXGridRows.MemberA
            nScore = GARMEREXGridRows.ScoreA
        Else
            nMember = GARMEREXGridRows.MemberB
            nScore = GARMEREXGridRows.ScoreB
        End If
    End Sub

    Private Sub InitResultArray(ByVal nValue As Integer)
        'Loop through the results and initialize to starting value
        For i As Integer = 1 To mc_nMaxHoles
            m_nMatchResult(i - 1) = nValue
        Next
    End Sub

    Private Sub SetupGrid()

        With grdCard
            .Rows.Count = mc_nRows
            .Rows.Fixed = mc_nRowsFixed
            .Cols.Count = mc_nCols
            .Cols.Fixed = mc_nColsFixed
            .ExtendLastCol = True
            .SelectionMode = SelectionModeEnum.Cell
            .AutoSearch = AutoSearchEnum.None
            .AllowEditing = True
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
            .AllowResizing = AllowResizingEnum.None
            .AllowSorting = AllowSortingEnum.None
            .HighLight = HighLightEnum.WithFocus

            With .Styles.Focus
                .BackColor = Color.FromKnownColor(KnownColor.Highlight)
                .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End With

            Dim ghinrow As GARMEREXGridRows
            For ghinrow = GARMEREXGridRows.ScoreA To GARMEREXGridRows.ScoreB
                .Rows(ghinrow).AllowMerging = True
            Next

            Dim ghincol As GARMEREXGridColumns

            With .Cols(0)
                .AllowMerging = True
                .DataType = GetType(String)
                .TextAlign = TextAlignEnum.CenterCenter
                .TextAlignFixed = TextAlignEnum.CenterCenter
                .Width = 130
                .Style.WordWrap = True
            End With

            For nHole As Integer = 1 To mc_nMaxHoles
                ghincol = GetColumnEnumFromHole(nHole)
                With .Cols(ghincol)
                    .DataType = GetType(String)
                    .TextAlign = TextAlignEnum.RightCenter
                    .TextAlignFixed = TextAlignEnum.CenterCenter
                    .Caption = nHole.ToString()
                    .Width = 30
                    ' Every nHole.ToString lookup relies on these column names. Changing them
                    ' breaks all the hole properties.
                    .Name = nHole.ToString()
                End With
            Next

            With .Cols(GARMEREXGridColumns.Front)
                .DataType = GetType(String)
                .TextAlign = TextAlignEnum.CenterCenter
                .TextAlignFixed = TextAlignEnum.CenterCenter
                .Width = 35
                .Caption = "Out"
            End With

            With .Cols(GARMEREXGridColumns.Back)
                .DataType = GetType(String)
                .TextAlign = TextAlignEnum.CenterCenter
                .TextAlignFixed = TextAlignEnum.CenterCenter
                .Width = 35
                .Caption = "In"
            End With

            With .Cols(GARMEREXGridColumns.Total)
                .DataType = GetType(String)
                .TextAlign = TextAlignEnum.CenterCenter
                .TextAlignFixed = TextAlignEnum.CenterCenter
                .Width = 35
                .Caption = "Total"
            End With

            'Set style to indicate Score output only (score on both scoreA and B
            Dim objScoreStyle As CellStyle = .Styles("Score")
            For ghincol = GARMEREXGridColumns.Hole1 To GARMEREXGridColumns.Hole9 'Up to hole 9
                .SetCellStyle(GARMEREXGridRows.ScoreA, ghincol, objScoreStyle)
                .SetCellStyle(GARMEREXGridRows.ScoreB, ghincol, objScoreStyle)
            Next

            'Holes 10 to 18
            For ghincol = GARMEREXGridColumns.Hole10 To GARMEREXGridColumns.Hole18
                .SetCellStyle(GARMEREXGridRows.ScoreA, ghincol, objScoreStyle)
                .SetCellStyle(GARMEREXGridRows.ScoreB, ghincol, objScoreStyle)
            Next

            'Add Column headers
            'GARMEREX-448
            .Item(1, 0) = "Hole"
            'GARMEREX-470
            .Item(0, 0) = "Match Hole"
            .Item(2, 0) = "Par"
            .Item(3, 0) = "Yards"
            .Item(4, 0) = "Handicap"

        End With

    End Sub

#End Region

#Region " Datagrid event procedures "

    Private Sub grdCard_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdCard.BeforeEdit
        'Determine if we are editing a hole that can be entered
        e.Cancel = Not IsGridEditingOK(e.Row, e.Col)
    End Sub

    ''' <summary>
    ''' Runs on each keystroke in the editor. The text is written to the cell first so status and
    ''' sums see it. Then Change is raised, and the cursor moves on once the entry looks finished.
    ''' </summary>
    Private Sub grdCard_ChangeEdit(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdCard.ChangeEdit
        'If change made, then advance editing, etc.
        Dim nCol As GARMEREXGridColumns, nRowGrid As GARMEREXGridRows, nPlayer As MatchPlayPlayerPosition, chrChange As Char
        Dim nHoleData As Integer, nHoleScore As Integer, bIsCompleteHole As Boolean

        Dim szText As String

        ' m_bChangeEdit is raised before the cursor moves, so a ChangeEdit fired during the move
        ' is ignored. It is always reset at the end.
        If Not m_bChangeEdit Then
            With grdCard
                szText = .Editor.Text 'Get text entered
                nCol = .Col

                nRowGrid = .Row

                'Update underlying cell
                .Item(.Row, .Col) = szText

                'Calculate match results
                CalculateMatchResults()

                'Determine which player should be calculated
                If nRowGrid = GARMEREXGridRows.MemberA Then nPlayer = MatchPlayPlayerPosition.A Else nPlayer = MatchPlayPlayerPosition.B
                'Calculate sub totals
                CalculateScoreSums(nPlayer)

                'Fire cell changed event in order to allow save in tournmanet next
                Dim objArgs As New ChangeArgs(nPlayer, GetHoleFromGridColumns(nCol))
                RaiseEvent Change(Me, objArgs)

                'Determine if edit has reached completion in order to advance edit location and 
                'if so, do it
                If Not szText Is Nothing AndAlso szText.Length > 0 Then
                    chrChange = szText(0)
                    Select Case chrChange
                        ' Completion rule: "1" waits for a second digit (10 to 19), and any other
                        ' digit is complete alone. "C" or "X" then "1" waits for a third
                        ' character, and "C" or "X" then another digit is complete. A bare "C" or
                        ' "X" is not complete.
                        Case "1"c 'One more digit may follow
                            bIsCompleteHole = (szText.Length >= 2)
                        Case mc_chrC, mc_chrX
                            If szText.Length > 1 Then
                                Select Case szText(1)
                                    Case "1"c
                                        bIsCompleteHole = (szText.Length = 3)
                                    Case "0"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c
                                        bIsCompleteHole = True
                                    Case Else 'No completion
                                        bIsCompleteHole = False
                                End Select
                            End If
                        Case "0"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c
                            bIsCompleteHole = True
                        Case Else
                            bIsCompleteHole = False
                    End Select
                    If bIsCompleteHole Then
                        'If entered in the A row then move to the B row
                        If nRowGrid = GARMEREXGridRows.MemberA Then
                            .Row = GARMEREXGridRows.MemberB
                        Else
                            nHoleData = GetHoleFromGridColumns(nCol)
                            nHoleScore = GetHoleScore(nHoleData, nPlayer)
                            Select Case nHoleScore
                                ' A B entry that reads as 0 sends the cursor back to A.
                                Case 0 'can't assume the max alternative so return to hole
                                    .Row = GARMEREXGridRows.MemberA
                                Case Else 'not empty so check it out:
                                    ' The cursor moves to the next hole only while it is within
                                    ' the card and the match is still live. Otherwise Advance lets
                                    ' the host continue.
                                    If nHoleData < m_nHoles AndAlso Not MatchCompleted(nHoleData) Then
                                        'Set to next column
                                        nHoleData += 1
                                        m_bChangeEdit = True
                                        .Row = GARMEREXGridRows.MemberA
                                        nCol = GetColumnEnumFromHole(nHoleData)
                                        .Col = nCol
                                    Else 'Allow return to submit if at end
                                        RaiseEvent Advance(Me, Nothing)
                                    End If
                            End Select
                        End If
                        'Stop editing (required because as change is made to highlighted cells the change automatically goes to other cell
                        'also this way we don't have to fiddle advancing manually
                        .FinishEditing()
                    End If
                End If
            End With
        End If

        m_bChangeEdit = False

    End Sub

    Private Sub grdCard_SetupEditor(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdCard.SetupEditor
        'Setup the editor with max lengths and highlight, etc.
        Dim txtEdit As TextBox
        txtEdit = DirectCast(grdCard.Editor, TextBox)
        txtEdit.CharacterCasing = CharacterCasing.Upper
        ' Three characters cover entries such as "X12". All text is selected so typing replaces
        ' it.
        txtEdit.MaxLength = 3
        txtEdit.SelectionStart = 0
        'Select expression so when entered it replaces it
        txtEdit.SelectionLength = txtEdit.Text.Length
    End Sub

    ''' <summary>
    ''' Rejects a key when the text it would produce is invalid. C or X must be followed by an
    ''' integer or nothing. 0 and 2 to 9 are allowed only as a single character. Text starting with
    ''' 1 must parse as an integer. The text is rebuilt with the selection replaced by the key.
    ''' </summary>
    Private Sub grdCard_KeyPressEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdCard.KeyPressEdit
        'Cancels entry if character inputed in grid isn't culmative (XC)
        Dim txtEdit As TextBox
        Dim szText As String
        Dim nCell As Double, nSkipped As Double
        Dim chrFirstChar As Char
        'Only do something if a non_control key is pressed
        If Char.IsControl(e.KeyChar) = False Then
            Dim szCellPost As String
            txtEdit = DirectCast(grdCard.Editor, TextBox)
            'Get the existing text in the editor
            szText = txtEdit.Text()
            'Generate the entire output text
            'GARMEREX-319
            If txtEdit.SelectionStart = 0 Then
                szCellPost = String.Format("{0}{1}", e.KeyChar, szText.Substring(txtEdit.SelectionLength))
            Else
                szCellPost = String.Format("{0}{1}{2}", szText.Substring(0, txtEdit.SelectionStart), e.KeyChar, szText.Substring(txtEdit.SelectionStart + txtEdit.SelectionLength))
            End If
            If szCellPost.Length > 0 Then
                'Check the input - if invalid then cancel the key press
                'Not X, C, 0 or greater 
                szCellPost = szCellPost.ToUpper()
                chrFirstChar = szCellPost.Chars(0)
                Select Case chrFirstChar
                    Case mc_chrC, mc_chrX
                        e.Handled = szCellPost.Length > 1
                        If e.Handled Then
                            e.Handled = Not Double.TryParse(szCellPost.Substring(1), NumberStyles.Integer, NumberFormatInfo.CurrentInfo, nCell)
                        End If
                    Case "0"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c
                        e.Handled = szCellPost.Length > 1
                    Case "1"c
                        e.Handled = Not Double.TryParse(szCellPost, NumberStyles.Integer, NumberFormatInfo.CurrentInfo, nSkipped)
                    Case Else
                        e.Handled = True
                End Select
            End If
        End If
    End Sub

    Private Sub grdCard_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdCard.KeyDown
        Dim nField As MatchPlayPlayerPosition, nRowGrid As GARMEREXGridRows

        With grdCard
            Select Case e.KeyCode
                ' Back or Delete outside the editor clears an enabled stroke cell and runs the
                ' same recalculation and Change event as an edit.
                Case Keys.Back, Keys.Delete
                    If IsGridEditingOK(.Row, .Col) Then
                        nRowGrid = .Row
                        grdCard.Item(.Row, .Col) = Nothing
                        'Perform recalculations
                        CalculateMatchResults()
                        If nRowGrid = GARMEREXGridRows.MemberA Then nField = MatchPlayPlayerPosition.A Else nField = MatchPlayPlayerPosition.B
                        CalculateScoreSums(nField)
                        Dim objArgs As New ChangeArgs(nField, GetHoleFromGridColumns(.Col))
                        RaiseEvent Change(Me, objArgs)
                    End If
                Case Keys.Tab
                    ' Tab is consumed only on stroke rows.
                    e.Handled = AdvanceByTab(e.Shift)
            End Select
        End With

    End Sub

    ''' <summary>
    ''' The menu opens only for stroke cells in hole columns. m_nRCHole keeps the card hole for the
    ''' menu handlers.
    ''' </summary>
    Private Sub grdCard_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdCard.MouseUp
        Dim nColGrid As GARMEREXGridColumns, nRowGrid As GARMEREXGridRows
        With grdCard
            If e.Button = MouseButtons.Right Then
                If .MouseRow >= 0 AndAlso .MouseRow < .Rows.Count AndAlso .MouseCol >= 0 AndAlso .MouseCol < .Cols.Count Then
                    .Row = .MouseRow
                    .Col = .MouseCol
                    nColGrid = grdCard.MouseCol
                    nRowGrid = grdCard.MouseRow
                    Select Case nColGrid
                        Case GARMEREXGridColumns.Name, GARMEREXGridColumns.Front, GARMEREXGridColumns.Back, GARMEREXGridColumns.Total
                        Case Else
                            Select Case nRowGrid
                                Case GARMEREXGridRows.MemberA, GARMEREXGridRows.MemberB
                                    'Get hole for right click
                                    Dim nHole As Integer = GetHoleFromGridColumns(nColGrid)
                                    m_nRCHole = nHole
                                    mnuRCPlayerA.Text = RightClickMenuText(MatchPlayPlayerPosition.A, nHole)
                                    mnuRCPlayerB.Text = RightClickMenuText(MatchPlayPlayerPosition.B, nHole)
                                    mnuRightClick.Show(grdCard, New Point(e.X, e.Y))
                            End Select
                    End Select
                End If
            End If
        End With
    End Sub

    Private Sub grdCard_KeyDownEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdCard.KeyDownEdit
        ' Enter in the editor moves like Tab, because the grid's own Enter action is off.
        If e.KeyCode = Keys.Enter Then
            AdvanceByTab(False)
            e.Handled = True
        End If
    End Sub

    Private Sub mnuRCReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCReset.Click
        'Reset context menu setting for player
        ResultOffset(m_nRCHole) = 0 'Reset to none
        CalculateMatchResults()
    End Sub

    Private Sub mnuRCPlayerA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCPlayerA.Click
        'Set hole to A winning (1 up)
        Dim nResultOffset As Integer
        nResultOffset = ResultOffset(m_nRCHole)
        ' Each click moves this hole's result one step further toward A. Clicks add up, and Reset
        ' returns the offset to 0.
        nResultOffset += 1
        ResultOffset(m_nRCHole) = nResultOffset
        CalculateMatchResults()
    End Sub

    Private Sub mnuRCPlayerB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCPlayerB.Click
        'Set hole to B winning (1 up)
        Dim nResultOffset As Integer
        nResultOffset = ResultOffset(m_nRCHole)
        ' Each click moves this hole's result one step further toward B.
        nResultOffset -= 1
        ResultOffset(m_nRCHole) = nResultOffset
        CalculateMatchResults()

    End Sub

    ''' <summary>
    ''' The cursor can land only on enabled stroke cells. Header, status and total cells and
    ''' disabled holes are refused.
    ''' </summary>
    Private Sub grdCard_BeforeRowColChange(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdCard.BeforeRowColChange
        e.Cancel = Not Me.IsGridEditingOK(e.NewRange.r1, e.NewRange.c1)
    End Sub

#End Region

#Region " Private functions "

    ''' <summary>
    ''' Forward goes A to B on the same hole, then B to A on the next hole; Shift reverses this.
    ''' Movement stops at holes 1 and 18. Returns True only on stroke rows. BeforeRowColChange may
    ''' still refuse the move.
    ''' </summary>
    Private Function AdvanceByTab(ByVal bShift As Boolean) As Boolean
        Dim nRow As GARMEREXGridRows, nCol As GARMEREXGridColumns, nHole As Integer
        nRow = grdCard.Row
        nCol = grdCard.Col
        Dim bMoveOK As Boolean = True
        Dim bReturn As Boolean
        Select Case nRow
            Case GARMEREXGridRows.MemberA, GARMEREXGridRows.MemberB
                bReturn = True
                nHole = GetHoleFromGridColumns(nCol)
                If bShift Then
                    If nRow = GARMEREXGridRows.MemberB Then
                        nRow = GARMEREXGridRows.MemberA
                    Else
                        nRow = GARMEREXGridRows.MemberB
                        nHole -= 1
                        If nHole < 1 Then
                            bMoveOK = False
                        Else
                            nCol = GetColumnEnumFromHole(nHole)
                        End If
                    End If
                Else
                    If nRow = GARMEREXGridRows.MemberA Then
                        nRow = GARMEREXGridRows.MemberB
                    Else
                        nRow = GARMEREXGridRows.MemberA
                        nHole += 1
                        If nHole > mc_nMaxHoles Then
                            bMoveOK = False
                        Else
                            nCol = GetColumnEnumFromHole(nHole)
                        End If
                    End If
                End If
        End Select
        If bMoveOK Then
            grdCard.Row = nRow
            grdCard.Col = nCol
        End If
        Return bReturn
    End Function

    Private Sub StartEditing()
        If IsGridEditingOK(grdCard.Row, grdCard.Col) Then
            grdCard.StartEditing()
        End If
    End Sub

    ''' <summary>
    ''' Editing is allowed only on the stroke rows of an enabled hole.
    ''' </summary>
    Private Function IsGridEditingOK(ByVal nRowGrid As GARMEREXGridRows, ByVal nColGrid As GARMEREXGridColumns) As Boolean
        'Determines if editing the grid cell is OK (playing hole allowed to be entered)
        Dim bCancel As Boolean, nHole As Integer

        Select Case nRowGrid
            Case GARMEREXGridRows.MemberA, GARMEREXGridRows.MemberB
            Case Else
                bCancel = True 'Cancelled as not editable
        End Select

        'Generate bounds list
        If Not bCancel Then 'Check against bounds
            Select Case nColGrid
                Case GARMEREXGridColumns.Name, GARMEREXGridColumns.Front, GARMEREXGridColumns.Back, GARMEREXGridColumns.Total
                    bCancel = True
                Case Else
                    nHole = GetHoleFromGridColumns(nColGrid)
                    bCancel = Not m_bEnabled(nHole - 1)
            End Select
        End If

        Return Not bCancel
    End Function

    Private Function RightClickMenuText(ByVal nPlayer As MatchPlayPlayerPosition, ByVal nHole As Integer) As String
        Return String.Format("Adjust Status to {0} at Hole #{1}", MatchName(nPlayer), nHole)
    End Function

#End Region

End Class

Partial Public Class ctlScorecardMatch

    Public Delegate Sub AdvanceEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Delegate Sub ChangeEventHandler(ByVal sender As Object, ByVal e As ChangeArgs)

End Class
