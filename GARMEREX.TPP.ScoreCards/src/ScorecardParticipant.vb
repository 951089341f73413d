' Builds the rows of a printed scorecard layout made from ActiveReports controls. A player row
' looks up a tournament player's round, tee, caption text and a player or team course handicap. It
' passes these to the participant base's Setup, which stores them, writes the caption, spreads the
' handicap into per-hole dots and writes the handicap cell. The dot routines FullDot and HalfDot
' share m_decHCP and m_decDots, and Setup runs them before it can lower m_decHCP by the Chicago
' quota. The par and pace rows fill per-hole cells from a course tee, and the pace row walks the
' holes from a starting tee, adding turn times; the marker, logo and line classes keep display and
' layout settings with defaults set at construction.
Option Explicit On 

Imports System.Drawing
Imports System.ComponentModel
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP
Imports GARMEREX.Infrastructure.Utilities
Imports DataDynamics.ActiveReports.Document

''' <summary>
''' Scorecard row for one tournament player. SetPlayer gathers the data, and the inherited Setup
''' then fills the caption, the dots and the handicap cell, so the row shows nothing of the player
''' until SetPlayer has run.
''' </summary>
<Serializable()> _
Friend Class ScorecardPlayer
    Inherits ScorecardParticipant

    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Setup's Team handicap option tests RowType for "Team". Because this row returns "Player", it
    ''' shows the player's handicap beside the team's whenever the two differ.
    ''' </summary>
    <IntelligentName("Scorecard Row"), ScorecardSave(False), Category("(Description)")> _
    Public Overrides ReadOnly Property RowType() As String
        Get
            Return "Player"
        End Get
    End Property

    ''' <summary>
    ''' Exposes Instance shifted by one: setting PlayerNumber to 3 stores Instance 2, and reading it
    ''' back adds the one again.
    ''' </summary>
    <Category("(Data Setup)"), ScorecardSave(False)> _
    Public Property PlayerNumber() As Integer
        Get
            Return Instance + 1
        End Get
        Set(ByVal Value As Integer)
            Instance = Value - 1
        End Set
    End Property

    ''' <summary>
    ''' Resolves every value the row shows from the tournament collections and hands them all to
    ''' Setup in one call. The player's round is looked up by TournamentPlayerID and must exist,
    ''' since its tee and handicap are read without a check. Team lookups happen only for the three
    ''' team handicap options, and only when nTeamGroupID is positive.
    ''' </summary>
    Friend Sub SetPlayer(ByVal nTournamentRoundId As Integer, ByVal objTPlayer As CTournamentPlayer, _
      ByVal objPlayerRounds As CTournamentPlayerRounds, ByVal objTeamMemberRounds As CTeamMemberRounds, _
      ByVal objTeamRounds As CTeamRounds, ByVal bUseFoursome As Boolean, _
      ByVal nDot As ScoreCardDotOptions, ByVal nLowHCP As Integer, ByVal nTeamGroupID As Integer, _
      ByVal nHandicapOption As ScoreCardHandicapDisplayOptions, ByVal nNumberOption As PlayerNumberOptions, _
      ByVal nNameOption As PlayerNameOptions, ByVal bShadeStartingHole As Boolean, ByVal objStartingHoleColor As System.Drawing.Color, ByVal nFirstHole As Integer, ByVal nSide As Infrastructure.TPPSide)

        '---------------------------------------------------------------\\
        ' This routine will load in the ID number and team information  \\
        ' if enabled.  Otherwise it will be blank.                      \\
        '---------------------------------------------------------------\\
        Dim decCH As Decimal, decCHPlayer As Decimal, decCHTeam As Decimal, nChicagoQuota As Integer
        Dim objTournamentPlayerRound As CTournamentPlayerRound, objTeeData As CCourseTee
        Dim szCap1 As String, szCap2 As String
        Dim objTeamRound As CTeamRound, objTeamMemRound As CTeamMemberRound
        Dim nNumber As Integer, nGARMEREX As Integer

        'Get the Tournament Player round for this player

        objTournamentPlayerRound = objPlayerRounds.Find(objTPlayer.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)

        ' Tee of the player's round. Its name feeds the tee-based number captions, and the whole
        ' tee goes to Setup, which ranks the holes for the dots from it.
        objTeeData = objTournamentPlayerRound.TournamentTee.TeeObject

        ' First caption line: a number, a number with the tee, the tee alone or the club name. An
        ' option with no case here leaves szCap1 Nothing, and Setup then shows only the name line.
        Select Case nNumberOption
            Case PlayerNumberOptions.None
                szCap1 = vbNullString
            Case PlayerNumberOptions.Local
                szCap1 = objTPlayer.Player.LocalNumber.ToString()
            Case PlayerNumberOptions.GARMEREX
                szCap1 = objTPlayer.Player.GARMEREXNumber.ToString()
            Case PlayerNumberOptions.Entry
                szCap1 = objTPlayer.EntryNumber.ToString()
            Case PlayerNumberOptions.EntryTee
                ' Entry number followed by the tee name in parentheses; entry 12 on a tee named
                ' Blue gives "12 (Blue)".
                szCap1 = String.Format("{0} ({1})", objTPlayer.EntryNumber, objTeeData.Name)
            Case PlayerNumberOptions.GARMEREXTee
                nGARMEREX = objTPlayer.Player.GARMEREXNumber
                ' A GARMEREX number of zero or less is left off and only the tee name is shown;
                ' the LocalTee case below does the same.
                If nGARMEREX > 0 Then
                    szCap1 = String.Format("{0} ({1})", objTPlayer.Player.GARMEREXNumber, objTeeData.Name)
                Else
                    szCap1 = objTeeData.Name
                End If
            Case PlayerNumberOptions.LocalTee
                nNumber = objTPlayer.Player.LocalNumber
                If nNumber > 0 Then
                    szCap1 = String.Format("{0} ({1})", objTPlayer.Player.LocalNumber, objTeeData.Name)
                Else
                    szCap1 = objTeeData.Name
                End If
            Case PlayerNumberOptions.Tee
                szCap1 = objTeeData.Name
            Case PlayerNumberOptions.ClubName
                szCap1 = objTPlayer.ClubName
        End Select

        ' Set explicitly so that a name option with no case below leaves szCap2 Nothing, which
        ' Setup treats as no second line.
        szCap2 = Nothing
        Select Case nNameOption
            Case PlayerNameOptions.Full
                szCap2 = objTPlayer.NameFull()
            Case PlayerNameOptions.LastFirstInitial
                szCap2 = objTPlayer.NameLastFirstInitial()
            Case PlayerNameOptions.LastName
                szCap2 = objTPlayer.LastName
            Case PlayerNameOptions.Reverse
                szCap2 = objTPlayer.NameReverse()
            Case PlayerNameOptions.FullUpper
                ' The upper-case variants upper-case only the last name, and the other parts keep
                ' their case. The ?. operator passes a Nothing last name through as Nothing
                ' instead of failing.
                szCap2 = CPlayer.BuildNameFull(objTPlayer.Prefix, objTPlayer.FirstName, _
                  objTPlayer.MiddleName, objTPlayer.LastName?.ToUpper, objTPlayer.Suffix)
            Case PlayerNameOptions.LastNameUpper
                szCap2 = objTPlayer.LastName?.ToUpper
            Case PlayerNameOptions.LastUpperFirstInitial
                szCap2 = CPlayer.BuildNameLastFirstInitial(objTPlayer.FirstName, objTPlayer.LastName?.ToUpper)
            Case PlayerNameOptions.ReverseUpper
                szCap2 = CPlayer.BuildNameReverse(objTPlayer.Prefix, objTPlayer.FirstName, objTPlayer.MiddleName, _
                 objTPlayer.LastName?.ToUpper, objTPlayer.Suffix)
            Case PlayerNameOptions.None
                szCap2 = vbNullString
        End Select

        ' All three start at zero. decCHTeam keeps zero only under non-team options, where it is
        ' never read.
        decCH = Decimal.Zero
        decCHPlayer = Decimal.Zero
        decCHTeam = Decimal.Zero

        ' The player's own course handicap is always taken. Setup uses it for the non-team options
        ' and also for the player/team pair shown under the Team option.
        decCHPlayer = objTournamentPlayerRound.CourseHandicap()

        Select Case nHandicapOption
            Case ScoreCardHandicapDisplayOptions.Team, ScoreCardHandicapDisplayOptions.TeamQuota, ScoreCardHandicapDisplayOptions.TeamHide
                ' A team group ID of zero or less means no team grouping, so the team handicap
                ' simply equals the player's.
                If nTeamGroupID > 0 Then
                    objTeamMemRound = objTeamMemberRounds.Find(objTPlayer.TournamentPlayerID, TPPTeamMemberRoundFind.TournamentPlayerID)
                    If Not objTeamMemRound Is Nothing Then

                        ' With foursome handicaps the figure belongs to the team round found by
                        ' TeamID; otherwise the member round's own course handicap is used.
                        If bUseFoursome Then
                            objTeamRound = objTeamRounds.Find(objTeamMemRound.TeamID, TPPTeamRoundFind.TeamID)
                            decCHTeam = objTeamRound.CourseHandicap

                        Else
                            decCHTeam = objTeamMemRound.CourseHandicap
                        End If

                    Else
                        ' A player with no team member round gets 999, which Setup reads as a
                        ' marker. The dot routines then post no dots, and the quota options print
                        ' the bare quota.
                        decCHTeam = Convert.ToInt32(999D)
                    End If
                Else
                    decCHTeam = decCHPlayer
                End If
        End Select

        ' Only the three team options show the team handicap. Player, the quota for players, HI
        ' and the rest use the player's own, so decCHTeam is ignored for them.
        Select Case nHandicapOption
            Case ScoreCardHandicapDisplayOptions.Team, ScoreCardHandicapDisplayOptions.TeamQuota, ScoreCardHandicapDisplayOptions.TeamHide
                decCH = decCHTeam
            Case Else
                decCH = decCHPlayer
        End Select

        ' Chicago quota from the tournament; Setup uses it only for the two quota display options.
        nChicagoQuota = objTPlayer.Tournament.ChicagoQuota

        ' decCH is the handicap to display and to spread into dots, and decCHPlayer lets the Team
        ' option show both figures. Use18 tells the dot routines whether a nine-hole row belongs
        ' to an 18-hole event.
        Setup(bShadeStartingHole, objStartingHoleColor, nFirstHole, szCap1, szCap2, decCH, nDot, nLowHCP, nSide, _
              objTeeData, objTPlayer.Tournament.Use18, nChicagoQuota, objTournamentPlayerRound.HandicapIndex, nHandicapOption, decCHPlayer)

    End Sub


End Class


''' <summary>
''' Base for rows that show a participant. It owns the caption text, the handicap used for display
''' and dots, and the per-hole dot array. Setup is its entry point and calls FullDot or HalfDot to
''' fill the dots, while subclasses such as ScorecardPlayer gather the inputs.
''' </summary>
Friend Class ScorecardParticipant
    Inherits ScoreCardRow

    '+-------------------------------------------------------------------+
    '|                       Class level variables                       |
    '+-------------------------------------------------------------------+
    Private m_szCaption1 As String
    Private m_szCaption2 As String
    ''' <summary>
    ''' Dots per hole slot, written from index 1 up to the row's hole count. Slot 1 is the first
    ''' hole of the side, so on a back-nine row it is hole 10. Values can be negative for plus
    ''' handicaps and can end in .5 for half dots; index 0 stays zero.
    ''' </summary>
    Private m_decDots() As Decimal
    ''' <summary>
    ''' Handicap read by the dot routines and the handicap cell; 999 marks a row that gets no dots.
    ''' For the quota options Setup lowers it by the quota once the dots are built.
    ''' </summary>
    Private m_decHCP As Decimal
    ''' <summary>
    ''' The player's own course handicap, kept apart from m_decHCP so that the Team display can show
    ''' both.
    ''' </summary>
    Private m_decCHPlayer As Decimal
    Private m_bShadeStartingHole As Boolean
    Private m_objShadeStartingHoleColor As System.Drawing.Color
    Private m_nFirstHole As Integer

    ''' <summary>
    ''' Set by Setup from decHCPPlayer; Setup compares it with m_decHCP to decide between one figure
    ''' and a player/team pair.
    ''' </summary>
    Friend Property CourseHandicapPlayer() As Decimal
        Get

            Return m_decCHPlayer

        End Get
        Set(ByVal Value As Decimal)

            m_decCHPlayer = Value

        End Set
    End Property

    '---------------------------------------------------\\
    ' Public property used to set and get the course    \\
    ' handicap                                          \\
    '---------------------------------------------------\\
    Friend Property CourseHandicap() As Decimal
        Get

            ' CourseHandicap and Handicap read and write the same field, so a change made through
            ' one shows through the other.
            Return m_decHCP

        End Get
        Set(ByVal Value As Decimal)

            m_decHCP = Value

        End Set
    End Property

    '---------------------------------------------------\\
    ' Public property used to set and get the first    \\
    ' hole                                             \\
    '---------------------------------------------------\\
    Friend Property FirstHole() As Integer
        Get
            Return m_nFirstHole
        End Get
        Set(ByVal Value As Integer)
            m_nFirstHole = Value
        End Set
    End Property

    '---------------------------------------------------\\
    ' Public property used to set and get the starting \\
    ' hole shading                                      \\
    '---------------------------------------------------\\
    Friend Property ShadeStartingHole() As Boolean
        Get
            Return m_bShadeStartingHole
        End Get
        Set(ByVal Value As Boolean)
            m_bShadeStartingHole = Value
        End Set
    End Property

    '---------------------------------------------------\\
    ' Public property used to set and get the starting \\
    ' hole shading color                                \\
    '---------------------------------------------------\\
    Friend Property ShadeStartingHoleColor() As System.Drawing.Color
        Get
            Return m_objShadeStartingHoleColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_objShadeStartingHoleColor = Value
        End Set
    End Property
    '---------------------------------------------------\\
    ' Public property used to set and get the dots     \\
    ' placement.                                       \\
    '---------------------------------------------------\\
    Friend Property Dots() As Decimal()
        Get

            ' Returns the row's own array rather than a copy, so a caller's changes appear on the
            ' row. Setup makes a new array on each call, so a reference taken earlier no longer
            ' tracks the row.
            Return m_decDots

        End Get
        Set(ByVal Value As Decimal())

            m_decDots = Value

        End Set
    End Property

    '---------------------------------------------------\\
    ' Public property used to set and get the caption  \\
    ' for the first line of the control.               \\
    '---------------------------------------------------\\
    Friend Property Caption1() As String
        Get

            Return m_szCaption1

        End Get
        Set(ByVal Value As String)

            m_szCaption1 = Value

        End Set
    End Property

    '---------------------------------------------------\\
    ' Public property used to set and get the caption  \\
    ' for the second line of the control.              \\
    '---------------------------------------------------\\
    Friend Property Caption2() As String
        Get

            Return m_szCaption2

        End Get
        Set(ByVal Value As String)

            m_szCaption2 = Value

        End Set
    End Property

    '---------------------------------------------------\\
    ' Public property used to set and get the player's \\
    ' handicap.                                        \\
    '---------------------------------------------------\\
    Friend Property Handicap() As Decimal
        Get

            ' Same field as CourseHandicap. After Setup with a quota option, it holds the handicap
            ' minus the quota rather than the course handicap.
            Return m_decHCP

        End Get
        Set(ByVal Value As Decimal)

            m_decHCP = Value

        End Set
    End Property

    '+-------------------------------------------------------------------+
    '|                    Helper routines to Setup the dots            |
    '+-------------------------------------------------------------------+
    Protected Sub HalfDot(ByVal objHoles As CCourseHoles, ByVal nHoles As Integer, _
       ByVal nOffset As Integer, ByVal nDot As ScoreCardDotOptions, ByVal nLowHCP As Integer)
        '-----------------------------------------------------------------------------------------------\\
        ' PURPOSE: This routine will set the dots.  It uses one hole ranking.  The difference between   \\
        ' HALF and FULL dots is that in the case of HALF dots the course handicap is halved prior to    \\
        ' the spread calculation.                                                                       \\
        '-----------------------------------------------------------------------------------------------\\
        '-------------------------------------------------------------------\\
        ' Name:    nCalcVal                                                 \\
        ' The adjusted course handicap used for the dots.                   \\
        '-------------------------------------------------------------------\\

        Dim nCalcVal As Integer

        '---------------------------------------------------------------------\\
        ' Name:    bHandicapOdd				                                \\
        '-- If the handicap is odd there is a half dot on one hole            \\
        '---------------------------------------------------------------------\\
        Dim bHandicapOdd As Boolean

        '-------------------------------------------------------------------\\
        ' Name:    bHandicapNegative			                                \\
        ' ==> If the player is plus we need to rank the holes in a 		    \\
        ' different order than for the bogey handicapper.			        \\
        '-------------------------------------------------------------------\\
        Dim bHandicapNegative As Boolean

        '-------------------------------------------------------------------\\
        ' Name:    nDotSign                                                 \\
        ' The number of holes that receive an extra dot                    \\
        '-------------------------------------------------------------------\\
        Dim nDotSign As Integer
        ' HalfDot is called only for nine-hole rows, which is why these arrays stop at index 9.
        ' Entry 0 of objHoleHCP stays a zero record, and nHCP(0) is not read.
        Dim nHCP() As Integer
        Dim objHoleHCP(9) As ScorecardHoleHCP
        Dim nCtr As Integer, shHole As Short
        Dim objHole As CCourseHole

        ' Convert.ToInt32 rounds to the nearest whole number and sends halves to the even
        ' neighbour, so 12.5 becomes 12 and 13.5 becomes 14.
        nCalcVal = System.Convert.ToInt32(m_decHCP)

        ReDim nHCP(9)


        ' The nLowHCP is needed to adjust the handicaps off the low
        ' handicap of the group.

        If m_decHCP <> 999 Then
            ' Off-low dots count only the strokes above the group's lowest handicap; 14 against a
            ' low of 6 leaves 8.
            If nDot = ScoreCardDotOptions.HalfOffLow Then
                nCalcVal = System.Convert.ToInt32(m_decHCP) - nLowHCP
            End If
        End If

        ' The 999 marker yields zero strokes, so every slot ends with zero dots.
        If m_decHCP = 999 Then
            nCalcVal = 0
        End If


        '---------------------------------------------------------------------\\
        '-- If the handicap is odd there is a half dot on one hole            \\
        '---------------------------------------------------------------------\\
        bHandicapOdd = (Math.Abs((nCalcVal Mod 2)) = 1)

        '---------------------------------------------------------------------\\
        ' ==> If the player is plus we need to rank the holes in a 		    \\
        ' different order than for the bogey handicapper.			        \\
        '---------------------------------------------------------------------\\
        bHandicapNegative = nCalcVal < 0

        '---------------------------------------------------------------------\\
        '-- Divides the Handicap into 2 to make it a half dot setup
        '---------------------------------------------------------------------\\
        nCalcVal \= 2

        ' Before this loop, nCalcVal was halved with the \ operator, which truncates toward zero:
        ' 13 gives 6 and -5 gives -2. The lost half stroke is carried by bHandicapOdd and placed
        ' later as a 0.5 dot.
        For nCtr = 1 To nHoles

            '---------------------------------------------------------------------\\
            ' ==> Get the Hole Class to get the Handicap per Hole				\\
            '---------------------------------------------------------------------\\
            shHole = System.Convert.ToInt16(nCtr + nOffset)
            ' nOffset is 9 for the back nine, so slot 1 looks up hole 10. Find takes the hole
            ' number as a Short.
            objHole = objHoles.Find(shHole)

            '-------------------------------------------------------------------\\
            ' Now fill the array with the hole and its handicap			        \\
            '-------------------------------------------------------------------\\
            If Not objHole Is Nothing Then
                ' A hole that is not found leaves its record at Hole 0 and HCP 0.
                objHoleHCP(nCtr).Hole = nCtr
                objHoleHCP(nCtr).HCP = objHole.Handicap
            End If
        Next

        '-------------------------------------------------------------------\\
        ' Now sort it							                            \\
        '-------------------------------------------------------------------\\
        System.Array.Sort(objHoleHCP)

        '-----
        For nCtr = 1 To nHoles

            ' The sort orders records by hole handicap, then by slot number. The zero record from
            ' index 0 stays first as long as every hole handicap is above zero, so positions 1 to
            ' nHoles hold the holes from hardest to easiest. nHCP then maps each slot to its rank:
            ' if slot 4 has the lowest hole handicap of the nine, nHCP(4) is 1.
            nHCP(objHoleHCP(nCtr).Hole) = nCtr
        Next nCtr

        '-----------------------------------------------------------------------\\
        '-- This loop does the hole by hole assignment of Dots.			        \\
        ' Negative handicaps take dots away from the easiest holes, positive    \\
        ' handicaps add dots to the hardest holes.                              \\
        '-----------------------------------------------------------------------\\
        For nCtr = 1 To nHoles

            ' A plus handicap takes strokes away from the easiest holes. Tracing -5: it is odd and
            ' halves to -2, the base is 0, and nDotSign is 2. Ranks 8 and 9 get -1 each and rank 7
            ' gets -0.5, a total of -2.5.
            If bHandicapNegative Then

                ' Base share for every slot: the whole number of times the halved handicap covers
                ' all the holes, made negative.
                m_decDots(nCtr) = -1 * System.Convert.ToDecimal(GARMEREX.Infrastructure.Utilities.General.TruncateValue(Math.Abs(nCalcVal) / nHoles, 0))


                'This is the number of isolated low handicap holes.
                nDotSign = (Math.Abs(nCalcVal) - 1) Mod nHoles + 1

                ' nDotSign counts the slots that lose one more dot, taken from the easiest rank
                ' upward; rank r qualifies when nDotSign exceeds nHoles minus r. For -1 the halved
                ' value is 0 and nDotSign works out to 0, so no slot loses a whole dot.
                If nDotSign > (nHoles - nHCP(nCtr)) Then
                    m_decDots(nCtr) = m_decDots(nCtr) - 1
                End If

                ' The half stroke goes to the rank just easier-to-harder before those that lost a
                ' whole dot. For -1 that is rank 9, which gives -0.5 on the easiest hole.
                If bHandicapOdd Then
                    '------------------------------------------------------------------\\
                    ' ==> Take away the half dot						                \\
                    '------------------------------------------------------------------\\
                    If nDotSign = (nHoles - nHCP(nCtr)) Then
                        m_decDots(nCtr) = m_decDots(nCtr) - System.Convert.ToDecimal(0.5)
                    End If
                End If

            Else

                ' A positive handicap adds strokes on the hardest holes. Tracing 13: it is odd and
                ' halves to 6, the base is 0, and nDotSign is 6. Ranks 1 to 6 get one dot each and
                ' rank 7 gets 0.5, a total of 6.5, which is half of 13.
                If nCalcVal <= 998 Then
                    m_decDots(nCtr) = System.Convert.ToDecimal(GARMEREX.Infrastructure.Utilities.General.TruncateValue(nCalcVal / nHoles, 0))

                    nDotSign = (nCalcVal Mod nHoles)

                    ' Ranks up to the remainder gain a whole dot. A remainder of 0, such as 18
                    ' halved to 9 on nine holes, leaves the base of 1 on every slot.
                    If nDotSign >= nHCP(nCtr) Then
                        m_decDots(nCtr) = m_decDots(nCtr) + 1
                    End If

                    If bHandicapOdd Then
                        ' The half dot lands on the rank just after the last one that gained a
                        ' whole dot.
                        If (nDotSign + 1) = nHCP(nCtr) Then
                            '------------------------------------------------------------------\\
                            ' ==> Add the half dot							                \\
                            '------------------------------------------------------------------\\
                            m_decDots(nCtr) = m_decDots(nCtr) + System.Convert.ToDecimal(0.5)
                        End If
                    End If
                Else
                    ' Values above 998 post no dots.
                    m_decDots(nCtr) = Decimal.Zero

                End If
            End If

        Next nCtr

    End Sub

    '+----------------------------------------------------------------------------\\
    '| Purpose:  This routine sets the full dots for each hole, based on the     \\
    '|           handicap sign and value.                                        \\
    '+----------------------------------------------------------------------------\\
    Private Sub FullDot(ByVal objHoles As CCourseHoles, ByVal nHoles As Integer, ByVal nOffset As Integer, ByVal nDot As ScoreCardDotOptions, ByVal nLowHCP As Integer, ByVal bUse18 As Boolean)
        '-----------------------------------------------------------------------\\
        ' Named:    nCalcVal                                                   \\
        ' The adjusted course handicap used for the dots.                      \\
        '-----------------------------------------------------------------------\\
        Dim nCalcVal As Integer
        ' Setup calls this routine for the Full, HalfDrop and HalfRoundUp families, and for the
        ' Half options on 18-hole rows or in events that are not 18 holes. It adjusts and may
        ' halve the handicap, then either ranks the holes or keeps their own handicaps. Each slot
        ' gets the base share, plus one on the hardest holes or minus one on the easiest.
        Dim nHoleIndex As Integer
        Dim nHoleCount As Integer
        Dim objHoleHCP() As ScorecardHoleHCP


        Dim bSortHoles As Boolean
        Dim nDotSign As Integer
        ' Comparison value per slot. It starts as the hole's own handicap and is replaced by the
        ' hole's rank within the row when the holes are sorted; indices 1 to 18 are used.
        Dim nCHIF(18) As Integer
        Dim nCtr As Integer
        Dim shHole As Short
        Dim objHole As CCourseHole


        '---------------------------------------------------------------------------\\
        '-- Copy the course handicap            	            		            \\
        '---------------------------------------------------------------------------\\
        nCalcVal = System.Convert.ToInt32(m_decHCP)

        ' nHoleCount is the divisor for the spread. It equals the row's hole count except for Full
        ' options on a nine-hole row of an 18-hole event, where the whole handicap is spread over
        ' 18 holes and only this nine's share is shown. There, a handicap of 11 puts one dot on
        ' each slot whose hole handicap is 11 or less.
        nHoleCount = nHoles
        If nHoles = 9 Then

            If bUse18 Then
                Select Case nDot
                    Case ScoreCardDotOptions.Full, ScoreCardDotOptions.FullOffLow
                        '---------------------------------------------------------------------\\
                        '-- In this case the handicap is spread over 18 holes                \\
                        '---------------------------------------------------------------------\\
                        nHoleCount = 18
                End Select
            End If

        End If


        ' One record per slot plus a zero record at index 0. The sort keeps that record in front
        ' when all hole handicaps are above zero.
        ReDim objHoleHCP(nHoles)

        '------------------------------------------------------------------------------------\\
        ' ==> Adjust the handicap off the low handicap where requested                        \\
        '------------------------------------------------------------------------------------\\
        If m_decHCP <> 999 Then

            ' These off-low options subtract the group's low handicap; 20 against a low of 12
            ' leaves 8.
            Select Case nDot
                Case ScoreCardDotOptions.FullOffLow, ScoreCardDotOptions.HalfDropOffLow, ScoreCardDotOptions.HalfRoundUpOffLow
                    nCalcVal = System.Convert.ToInt32(m_decHCP) - nLowHCP
            End Select
        End If


        ' 999 gives zero strokes and therefore zero dots.
        If m_decHCP = 999 Then
            nCalcVal = 0
        End If


        Select Case nDot

            ' HalfDrop halves only on a nine-hole row of an 18-hole event, and \ drops the half
            ' toward zero: 7 gives 3 and -7 gives -3. On any other row the whole handicap is
            ' spread.
            Case ScoreCardDotOptions.HalfDrop, ScoreCardDotOptions.HalfDropOffLow

                If (bUse18 AndAlso (nHoles = 9)) Then
                    nCalcVal = nCalcVal \ 2
                End If

            ' HalfRoundUp halves under the same condition but pushes an odd value away from zero:
            ' 7 gives 4, -7 gives -4, and 8 gives 4.
            Case ScoreCardDotOptions.HalfRoundUp, ScoreCardDotOptions.HalfRoundUpOffLow

                If (bUse18 AndAlso (nHoles = 9)) Then
                    If System.Math.Abs(nCalcVal Mod 2) = 1 Then
                        '----------------------------------------------------------------------\\
                        ' ==> Handle the positives and negative rounding of a .5 dot. For 		 \\
                        '     negative, round from -4.5 to -5, otherwise round up to 5          \\
                        '----------------------------------------------------------------------\\
                        If nCalcVal < 0 Then
                            nCalcVal = (nCalcVal \ 2) - 1
                        Else
                            nCalcVal = (nCalcVal \ 2) + 1
                        End If
                    Else
                        nCalcVal = nCalcVal \ 2
                    End If
                End If
        End Select


        '---------------------------------------------------------------------\\
        ' ==> Loop thru the Holes to get the handicap of each hole.          \\
        '---------------------------------------------------------------------\\
        For nHoleIndex = 1 To nHoles

            '---------------------------------------------------------------------\\
            ' ==> Get the Hole Class to get the Handicap per Hole				\\
            '---------------------------------------------------------------------\\
            shHole = System.Convert.ToInt16(nHoleIndex + nOffset)
            ' Slot nHoleIndex reads hole nHoleIndex + nOffset, so a back-nine row reads holes 10
            ' to 18.
            objHole = objHoles.Find(shHole)

            '-------------------------------------------------------------------\\
            ' ==> Assign the Holes relative Hole number and Handicap for the sort \\
            '-------------------------------------------------------------------\\
            objHoleHCP(nHoleIndex).Hole = nHoleIndex

            If Not objHole Is Nothing Then
                objHoleHCP(nHoleIndex).HCP = objHole.Handicap
            Else

                ' When the tee has no such hole, a handicap is made up from the slot number. With
                ' an offset of 9 the slots get even values 2, 4 and so on up to 18; otherwise they
                ' get odd values (2n - 1), so a missing slot 5 gets 9.
                If (nOffset = 9) Then
                    objHoleHCP(nHoleIndex).HCP = CType(nHoleIndex * 2, Integer)
                Else
                    objHoleHCP(nHoleIndex).HCP = CType((nHoleIndex * 2) - 1, Integer)
                End If

            End If

            ' The raw handicap is kept for every slot, and it is what the spread compares against
            ' when no sort follows.
            nCHIF(nHoleIndex) = objHoleHCP(nHoleIndex).HCP

        Next nHoleIndex

        '-----------------------------------------------------------------------------------\\
        ' ==> Do we sort the holes by their handicap index? If yes, set Boolean to True  	 \\
        '-----------------------------------------------------------------------------------\\
        bSortHoles = False



        ' Half options rank within the row only on a nine-hole row of an 18-hole event, where the
        ' halved handicap is spread over the nine by their order. Full options rank everywhere
        ' except on such a row, where the 18-hole handicaps are compared against the count of 18
        ' set above.
        Select Case nDot

                '--------------------------------------------------------------------------------\\
                ' Half dots on nine holes of an 18 hole course are ranked within the nine.       \\
                '--------------------------------------------------------------------------------\\
            Case ScoreCardDotOptions.HalfDrop, ScoreCardDotOptions.HalfRoundUp, _
                 ScoreCardDotOptions.HalfDropOffLow, ScoreCardDotOptions.HalfRoundUpOffLow

                If (bUse18 AndAlso (nHoles = 9)) Then
                    bSortHoles = True
                End If

            Case ScoreCardDotOptions.Full, ScoreCardDotOptions.FullOffLow

                If (Not bUse18) OrElse (nHoles = 18) Then
                    bSortHoles = True
                End If

        End Select

        '-------------------------------------------------------------------\\
        ' ==> Load hole rankings into the handicap array. 		            \\
        '-------------------------------------------------------------------\\
        If bSortHoles Then

            ' ==> Sort the Holes from Hardest to Easiest
            System.Array.Sort(objHoleHCP)

            '------------------------------------------------------------------\\
            ' ==> Assign the hole rank to each hole.                           \\
            '------------------------------------------------------------------\\
            For nCtr = 1 To nHoles
                ' Replaces each slot's raw handicap with its rank, 1 for the lowest hole handicap.
                ' The ranks run 1 to 18 on an 18-hole row and 1 to 9 on a nine.
                nCHIF(objHoleHCP(nCtr).Hole) = nCtr

            Next nCtr

        End If

        '---------------------------------------------------------------------------\\
        ' ==> The sign of the dots follows the sign of the handicap                 \\
        '---------------------------------------------------------------------------\\
        nDotSign = 1

        ' Here nDotSign is only the sign applied to the base share, unlike the count of the same
        ' name in HalfDot.
        If nCalcVal < 0 Then
            nDotSign = -1
        End If

        '---------------------------------------------------------------------\\
        '-- Calculates the dots for each hole and assigns them to the        \\
        ' m_decDots array. The truncate value function divides the nCalcVal  \\
        '-- by the hole count to get the base # of Dots for each hole.		\\
        '---------------------------------------------------------------------\\
        For nCtr = 1 To nHoles

            ' Base share: the whole number of times the absolute handicap covers nHoleCount, with
            ' the handicap's sign. 20 over 18 gives 1 on every slot, and -20 gives -1.
            m_decDots(nCtr) = nDotSign * System.Convert.ToDecimal(GARMEREX.Infrastructure.Utilities.General.TruncateValue((System.Math.Abs(nCalcVal) / nHoleCount), 0))

            Select Case nCalcVal
                ' Plus handicaps remove one more dot from the slots with the highest ranks.
                ' Tracing -3 over nine ranked holes, the remainder 3 reaches 10 minus the rank for
                ' ranks 7, 8 and 9, so those get -1 each.
                Case Is < 0
                    '-----------------------------------------------------------------------------------\\
                    ' The easiest holes lose an additional dot.	                                       \\
                    '-----------------------------------------------------------------------------------\\
                    If (System.Math.Abs(nCalcVal Mod nHoleCount) >= (nHoleCount + 1) - nCHIF(nCtr)) Then
                        m_decDots(nCtr) = m_decDots(nCtr) - 1
                    End If

                ' Slots whose rank or hole handicap is within the remainder gain a dot. 20 over 18
                ' leaves a remainder of 2, so ranks 1 and 2 get 2 dots and the rest get 1.
                Case 0 To 998
                    '-----------------------------------------------------------------------------------\\
                    ' The hardest holes get an additional dot.	                                       \\
                    '-----------------------------------------------------------------------------------\\
                    If (nCalcVal Mod nHoleCount) >= nCHIF(nCtr) Then
                        m_decDots(nCtr) = m_decDots(nCtr) + 1
                    End If

                ' Values above 998 leave the slot at zero.
                Case Else
                    '----------------------------------------------------------------------------\\
                    ' If the handicap is 999 then post no dots to the course					 \\
                    '----------------------------------------------------------------------------\\
                    m_decDots(nCtr) = Decimal.Zero

            End Select
        Next nCtr

    End Sub


    '+----------------------------------------------------------------------------\\
    '| Purpose:  This function sets the dots to the passed in option.            \\
    '| I/P:      Dot Option is passed in, all other values in class.             \\
    '| O/P:      Dots are preset in the class.                                   \\
    '+----------------------------------------------------------------------------\\
    'MEMBER VARIABLES
    ' (C) m_decHCP		- PLAYER'S COURSE HANDICAP
    ' (O) m_decDots()	- DOT MATRIX - '0'=NO DOT RECORDED; # SHOWS # OF DOTS TO RECORD'
    Protected Sub Setup(ByVal bShadeStartingHole As Boolean, _
      ByVal objStartingHoleColor As System.Drawing.Color, _
      ByVal nFirstHole As Integer, _
      ByVal szCaption1 As String, _
      ByVal szCaption2 As String, _
      ByVal decHCP As Decimal, _
      ByVal nDot As ScoreCardDotOptions, _
      ByVal nLowHCP As Integer, _
      ByVal nSide As Infrastructure.TPPSide, _
      ByVal objCourseTee As CCourseTee, _
      ByVal bUse18 As Boolean, _
      ByVal nQuota As Integer, _
      ByVal decHI As Decimal, _
      ByVal nHandicapOption As ScoreCardHandicapDisplayOptions, _
      ByVal decHCPPlayer As Decimal)

        ' Entry point for every participant row, and its order of steps matters. Values are stored
        ' first, then the caption is built, then the side sets the slot range and hole offset, and
        ' the dots are computed from the unchanged handicap. Only after that do the quota options
        ' lower m_decHCP. Each call starts a new dot array, so a row can be set up again.
        Dim nEnd As Integer, nStart As Integer, nCtr As Integer
        Dim objHoles As CCourseHoles

        '-----------------------------------------------------------------\\
        ' Copy the values passed in into the class level variables        \\
        '-----------------------------------------------------------------\\
        m_bShadeStartingHole = bShadeStartingHole
        m_objShadeStartingHoleColor = objStartingHoleColor
        m_nFirstHole = nFirstHole

        m_szCaption1 = szCaption1
        m_szCaption2 = szCaption2
        ' m_decHCP must hold the unadjusted handicap before the dot routines run, since they read
        ' the field rather than a parameter.
        m_decHCP = decHCP
        m_decCHPlayer = decHCPPlayer

        ' The caption is written only when at least one line has text; if both are empty or
        ' Nothing, Caption.Text keeps its earlier value. Two lines are joined with CR and LF, so
        ' "12" and "Smith" print on two lines. An empty first line that is not Nothing still
        ' produces a leading blank line.
        If (Not szCaption1 Is Nothing AndAlso szCaption1.Length > 0) OrElse (Not szCaption2 Is Nothing AndAlso szCaption2.Length > 0) Then
            If szCaption1 Is Nothing Then
                ' Caption2 reads the field set just above, so it equals szCaption2.
                Me.Caption.Text = Caption2
            ElseIf szCaption2 Is Nothing Then
                Me.Caption.Text = Caption1
            Else
                Me.Caption.Text = String.Format("{0}{1}{2}{3}", szCaption1, Convert.ToChar(13), _
                 Convert.ToChar(10), szCaption2)
            End If
        End If

        '-----------------------------------------------------------------\\
        ' Adjust nStart and nEnd based on tournament nSide(s)        	 \\
        '----------------------------------------------------------------\\
        If nSide = Infrastructure.TPPSide.Side18 Then
            ' Side18 rows cover 18 slots, and front or back rows cover nine.
            nEnd = 18
        Else
            nEnd = 9
        End If

        If nSide = Infrastructure.TPPSide.Back Then
            ' The back side shifts hole lookups by 9 while the slots stay 1 to 9.
            nStart = 9
        Else
            nStart = 0

        End If

        ' ReDim without Preserve gives a fresh 19-entry array of zeros on every call, wide enough
        ' for slots 1 to 18.
        ReDim m_decDots(18)
        ' With no dot option or no tee there are no hole handicaps to rank, so the dots stay zero.
        If nDot = ScoreCardDotOptions.None OrElse objCourseTee Is Nothing Then
            For nCtr = 0 To nEnd
                m_decDots(nCtr) = Decimal.Zero
            Next
        Else
            objHoles = objCourseTee.Holes()

            '-----------------------------------------------------------------\\
            ' Now select the dots based on the tournament methods             \\
            '-----------------------------------------------------------------\\
            Select Case nDot

                ' These options all go through FullDot, which applies their halving and off-low
                ' rules itself.
                Case ScoreCardDotOptions.Full, ScoreCardDotOptions.HalfDrop, ScoreCardDotOptions.HalfRoundUp, ScoreCardDotOptions.FullOffLow, ScoreCardDotOptions.HalfDropOffLow, ScoreCardDotOptions.HalfRoundUpOffLow
                    FullDot(objHoles, nEnd, nStart, nDot, nLowHCP, bUse18)

                Case ScoreCardDotOptions.Half, ScoreCardDotOptions.HalfOffLow

                    ' HalfDot ranks half dots within a nine and is used only for a nine-hole row
                    ' of an 18-hole event. On 18-hole rows, and in events that are not 18 holes,
                    ' FullDot takes these options.
                    If nSide = Infrastructure.TPPSide.Side18 OrElse (Not bUse18) Then
                        FullDot(objHoles, nEnd, nStart, nDot, nLowHCP, bUse18)
                    Else
                        HalfDot(objHoles, nEnd, nStart, nDot, nLowHCP)
                    End If

                Case Else
                    'Do nothing
            End Select
        End If

        '-----------------------------------------------------------------\\
        ' Now handle the handicap.  we have to go through if ... then     \\
        ' logic because we handle the handicap different for each case.   \\
        '-----------------------------------------------------------------\\
        Select Case nHandicapOption

            'QUOTA VALUE
            Case ScoreCardHandicapDisplayOptions.PlayerQuota, ScoreCardHandicapDisplayOptions.TeamQuota

                ' Quota display shows the quota minus the course handicap, so quota 36 and
                ' handicap 10 show 26. The 999 marker shows the quota alone.
                If m_decHCP = 999 Then
                    Me.HCP.Text = nQuota.ToString()
                Else
                    Me.HCP.Text = (nQuota - Convert.ToInt32(m_decHCP)).ToString()
                End If

                ' Stored as handicap minus quota (10 - 36 = -26) after the dots are built, so the
                ' dots are unaffected, but Handicap and CourseHandicap now return this value.
                m_decHCP = m_decHCP - nQuota


            ' A row whose RowType is "Team" shows one figure. Other rows show one figure when
            ' player and team agree, and "player/team" when they differ.
            Case ScoreCardHandicapDisplayOptions.Team
                'Check to see if this row is a team row
                If Me.RowType = "Team" Then
                    HCP.Text = FormatCourseHandicap(m_decHCP)
                Else
                    'Check to see if the team handicap is the same as the player handicap
                    If m_decCHPlayer = m_decHCP Then
                        HCP.Text = FormatCourseHandicap(m_decHCP)
                    Else
                        ' A player at 12 on a team at 8 shows "12/8".
                        HCP.Text = String.Format("{0}/{1}", FormatCourseHandicap(m_decCHPlayer), FormatCourseHandicap(m_decHCP))
                    End If
                End If

            ' Under TeamHide, m_decHCP holds the team handicap that SetPlayer chose, and no player
            ' figure is shown beside it.
            Case ScoreCardHandicapDisplayOptions.Player, ScoreCardHandicapDisplayOptions.TeamHide
                Me.HCP.Text = FormatCourseHandicap(m_decHCP)


            Case ScoreCardHandicapDisplayOptions.HI
                ' The handicap index comes from decHI, not from m_decHCP.
                Me.HCP.Text = General.HandicapIndexFormat(decHI, Nothing)

            Case Else
                ' Any other option clears the handicap cell.
                Me.HCP.Text = vbNullString
        End Select

    End Sub

    ''' <summary>
    ''' Overridden by subclasses; Setup's Team display checks this value.
    ''' </summary>
    Public Overrides ReadOnly Property RowType() As String
        Get
            Return "Participant"
        End Get
    End Property

    '-----------------------------------------------------------------\\
    ' Purpose: This structure maintains the handicap per hole.        \\
    '-----------------------------------------------------------------\\
    Protected Structure ScorecardHoleHCP
        Implements IComparable
        ''' <summary>
        ''' Sort record that pairs a slot number with its hole handicap. The dot routines sort
        ''' arrays of it and then read the slots back in rank order.
        ''' </summary>
        Public Hole As Integer
        Public HCP As Integer

        '-----------------------------------------------------------------\\
        ' Purpose: This CompareTo function sorts the HCP records.         \\
        '-----------------------------------------------------------------\\
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo

            Dim nReturn As Integer
            Dim objHoleHCP As ScorecardHoleHCP

            objHoleHCP = CType(obj, ScorecardHoleHCP)

            ' Ascending by hole handicap, so the lowest handicap, the hardest hole, comes first.
            nReturn = HCP.CompareTo(objHoleHCP.HCP)

            '-----------------------------------------------------------------\\
            ' Equal handicaps are ordered by hole									\\
            '-----------------------------------------------------------------\\
            If nReturn = 0 Then
                ' Ties fall back to the slot number, so equal handicaps always get the same ranks.
                nReturn = Hole.CompareTo(objHoleHCP.Hole)
            End If

            Return nReturn

        End Function
    End Structure


End Class


''' <summary>
''' Row that shows par per hole; the base class fills it once SetTee names the par data.
''' </summary>
<Serializable()> _
Friend Class ScorecardPar
    Inherits ScorecardRowTeeBase

    Public Sub New()
        MyBase.New()

        ' Fixed caption, set at construction.
        Me.Caption.Text = "Par"

    End Sub

    <IntelligentName("Scorecard Row"), ScorecardSave(False), Category("(Description)")> _
    Public Overrides ReadOnly Property RowType() As String
        Get
            Return "Par"
        End Get
    End Property


    ''' <summary>
    ''' Passes the tee and side to the base together with the Par selector, which tells the base
    ''' which hole value to write into each cell.
    ''' </summary>
    Friend Overloads Sub SetTee(ByVal objCourseTee As CCourseTee, ByVal nSide As Infrastructure.TPPSide)
        '-----------------------------------------------------------------------\\
        ' This routine will load in the par for the passed tournament holes.    \\
        '-----------------------------------------------------------------------\\

        MyBase.SetTee(objCourseTee, nSide, ScoreCardRow.ScorecardRowData.Par)

    End Sub

End Class

''' <summary>
''' Row that shows pace of play per hole as clock times, running totals or each hole's allowance,
''' depending on DisplayType.
''' </summary>
<Serializable()> _
Friend Class ScorecardPace
    Inherits ScorecardRowTeeBase

    ''' <summary>
    ''' Display type, Time by default. SetTee chooses both the default caption and the cell format
    ''' from it.
    ''' </summary>
    Private m_nPace As TPPPaceTypes

    Public Sub New()
        MyBase.New()

        m_nPace = TPPPaceTypes.Time

    End Sub

    <Category("(Data Setup)")> _
    Public Property DisplayType() As TPPPaceTypes
        Get

            Return m_nPace

        End Get
        Set(ByVal Value As TPPPaceTypes)

            m_nPace = Value

        End Set
    End Property

    <IntelligentName("Scorecard Row"), ScorecardSave(False), Category("(Description)")> _
    Public Overrides ReadOnly Property RowType() As String
        Get
            Return "Pace of Play"
        End Get
    End Property

    ''' <summary>
    ''' Turn time added on reaching hole 1 (off 18, the back turn) or hole 10 (off 9, the front
    ''' turn); every other hole adds nothing.
    ''' </summary>
    Private Function AddTurnTime(ByVal objCourseTee As CCourseTee, ByVal shHole As Short) As Integer

        Select Case shHole
            Case 1
                Return objCourseTee.TurnTimeBack

            Case 10
                Return objCourseTee.TurnTimeFront

            Case Else
                Return 0

        End Select

    End Function

    '----------------------------------------------------------------------------------------------\\
    ' This routine writes the pace of play for each hole, starting at the passed tee.              \\
    '----------------------------------------------------------------------------------------------\\
    Friend Overloads Sub SetTee(ByVal objCourseTee As CCourseTee, ByVal PaceTime As ScoreCardPaceOfPlay, _
      ByVal dtTime As Date, ByVal nTee As Integer, ByVal nSide As Infrastructure.TPPSide)

        ' Running minutes including turn times; as an Integer local it starts at zero.
        Dim PaceTotal As Integer

        '-----------------------------------------------------------------------\\
        ' If PoP is set None then we just leave					                \\
        '-----------------------------------------------------------------------\\
        If PaceTime = ScoreCardPaceOfPlay.None Then GoTo EndSub

        '-----------------------------------------------------------------------\\
        ' If no caption, add caption based on display type              	    \\
        '-----------------------------------------------------------------------\\
        If Me.Caption.Text Is Nothing OrElse Me.Caption.Text.Length = 0 Then
            ' Default caption, used only when none was set. For Time it depends on whether start
            ' or finish times are shown.
            Select Case m_nPace
                Case TPPPaceTypes.Time
                    Select Case PaceTime
                        Case ScoreCardPaceOfPlay.Finish
                            Me.Caption.Text = "Time to Finish"
                        Case ScoreCardPaceOfPlay.Start
                            Me.Caption.Text = "Time to Start"
                    End Select
                Case TPPPaceTypes.Total
                    Me.Caption.Text = "Total Time Allocated"
                Case TPPPaceTypes.Pace
                    Me.Caption.Text = "Time Allocated"
            End Select

        End If


        Dim nEnd As Integer, nStart As Integer

        '-----------------------------------------------------------------------\\
        ' Adjust nStart and nEnd based on tournament nSide(s)        			\\
        '-----------------------------------------------------------------------\\
        If nSide = Infrastructure.TPPSide.Side18 Then
            ' Side18 walks 18 holes, while front or back rows walk nine.
            nEnd = 18
        Else
            nEnd = 9
        End If
        If nSide = Infrastructure.TPPSide.Back Then
            nStart = 9
        Else
            nStart = 0

        End If

        ' Without a tee, no cell is written.
        If Not objCourseTee Is Nothing Then

            Dim objTeeHoles As CCourseHoles, nCtr As Integer, shCHole As Short, objCHole As CCourseHole
            Dim nTurn As Integer, ntmp As Integer

            objTeeHoles = objCourseTee.Holes()

            ' The starting tee is kept to decide which turn boxes apply after the loop.
            nTurn = nTee

            For nCtr = 1 To nEnd

                ' Hole numbers run on from the starting tee and wrap past 18. Starting on 10 with
                ' 18 holes, step 1 is hole 10, step 9 is hole 18 and step 10 is hole 1.
                shCHole = System.Convert.ToInt16(nCtr + nTee - 1)
                If (shCHole > 18) Then shCHole = System.Convert.ToInt16(shCHole - 18)

                objCHole = objTeeHoles.Find(shCHole)

                '-----------------------------------------------------------------------\\
                ' Add the turn time when passing the turn							    \\
                '-----------------------------------------------------------------------\\
                If (nCtr <> 1) Then
                    ' Applied on every step but the first, before that hole's own pace, so a turn
                    ' moves both the running total and the clock.
                    ntmp = AddTurnTime(objCourseTee, shCHole)
                    PaceTotal = PaceTotal + ntmp
                    dtTime = dtTime.AddMinutes(ntmp)

                End If

                Dim shTemp As Short

                shTemp = shCHole
                ' On nine-hole rows, holes 10 to 18 are written to cells 1 to 9; 18-hole rows use
                ' the hole number as the cell.
                If (nEnd = 9) AndAlso (shTemp >= 10) Then shTemp = CType(shTemp - 9, Short)


                ' A hole missing from the tee leaves its cell untouched and adds no pace, though
                ' any turn time was already added.
                If Not objCHole Is Nothing Then

                    '-----------------------------------------------------------------------\\
                    ' Get the Hole's Pace of Play   										\\
                    '-----------------------------------------------------------------------\\
                    ntmp = objCHole.Pace
                    PaceTotal += ntmp

                    '-----------------------------------------------------------------------\\
                    ' Output Time appropriately based on m_nPace and PaceTime       		\\
                    '-----------------------------------------------------------------------\\
                    Select Case m_nPace
                        Case TPPPaceTypes.Time
                            Select Case PaceTime
                                ' Finish time: the hole's pace is added before printing, so a
                                ' start of 8:00 and a 12-minute hole show 8:12. "h:mm" is a
                                ' 12-hour clock without AM or PM.
                                Case ScoreCardPaceOfPlay.Finish
                                    dtTime = dtTime.AddMinutes(ntmp)
                                    Me.Holes(shTemp).Text = dtTime.ToString("h:mm")

                                ' Start time: the time is printed before the pace is added, so the
                                ' same hole shows 8:00 and the next one begins at 8:12.
                                Case ScoreCardPaceOfPlay.Start
                                    Me.Holes(shTemp).Text = dtTime.ToString("h:mm")
                                    dtTime = dtTime.AddMinutes(ntmp)
                            End Select

                        Case TPPPaceTypes.Total
                            ' Running total in hours and minutes, turn times included; 135 minutes
                            ' prints as 2:15.
                            Me.Holes(shTemp).Text = String.Format("{0}:{1:00}", PaceTotal \ 60, PaceTotal Mod 60)

                        Case TPPPaceTypes.Pace
                            ' This hole's own allowance only; 14 minutes prints as 0:14.
                            Me.Holes(shTemp).Text = String.Format("{0}:{1:00}", ntmp \ 60, ntmp Mod 60)
                    End Select
                End If
            Next

            '-----------------------------------------------------------------------\\
            ' Assign the turn times to the Out and In boxes       				    \\
            '-----------------------------------------------------------------------\\
            If (m_nPace = TPPPaceTypes.Pace) Then

                ' In Pace mode the turn boxes show the turn allowances. A round started on hole 10
                ' never crosses from 9 to 10, so Out is left as it was.
                If nTurn <> 10 Then
                    Out.Text = String.Format("{0}:{1:00}", objCourseTee.TurnTimeFront \ 60, objCourseTee.TurnTimeFront Mod 60)

                End If

                ' A round started on hole 1 never crosses from 18 to 1, so In is left alone; any
                ' other starting tee fills both boxes.
                If nTurn <> 1 Then
                    [In].Text = String.Format("{0}:{1:00}", objCourseTee.TurnTimeBack \ 60, objCourseTee.TurnTimeBack Mod 60)


                End If

            End If


        End If


' Target of the early exit for pace of play None, which leaves the row unchanged.
EndSub:


    End Sub

End Class


''' <summary>
''' Blank row for the marker's notes: every value cell is emptied at construction, and only the
''' caption shows.
''' </summary>
<Serializable()> _
Friend Class ScorecardMarker
    Inherits ScoreCardRow


    <ScorecardSave(False), IntelligentName("Scorecard Row"), Category("(Description)")> _
    Public Overrides ReadOnly Property RowType() As String
        Get
            Return "Marker's Notes"
        End Get
    End Property

    ''' <summary>
    ''' Empties the summary cells and the 18 hole cells, then writes a left-aligned two-line
    ''' caption.
    ''' </summary>
    Private Sub SetHole()
        '----------------------------------------------------------------------------------------------\\
        ' This routine clears the row and sets the marker's notes caption.                             \\
        '----------------------------------------------------------------------------------------------\\
        With Me

            .Out.Text = vbNullString
            .In.Text = vbNullString
            .Total.Text = vbNullString
            .HCP.Text = vbNullString
            .Net.Text = vbNullString
            .ESC.Text = vbNullString


            ' vbCrLf puts "Markers" and "Notes" on separate lines.
            .Caption.Text = String.Format("Markers{0}Notes", vbCrLf)
            .Caption.TextAlignment = DataDynamics.ActiveReports.TextAlignment.Left
            Dim nCtr As Integer
            '-----------------------------------------------------------------------\\
            ' Clear each hole                                                       \\
            '-----------------------------------------------------------------------\\
            For nCtr = 1 To 18
                ' Hole cells are indexed 1 to 18.
                .Holes(nCtr).Text = vbNullString
            Next nCtr

        End With
    End Sub


    Public Sub New()
        MyBase.New()

        ' Runs in the constructor, so every new marker row starts blank.
        SetHole()


    End Sub


End Class

''' <summary>
''' Box that records which logo to print and how the picture is placed and sized. It starts centred
''' and stretched, with no visible border.
''' </summary>
<Serializable()> _
Friend Class ScorecardLogo
    Inherits ScorecardBox

    '***************************************************************************\\
    ' Class level variables                                                      \\
    '***************************************************************************\\
    ' These variables hold the picture placement and which logo is printed.     \\
    Private m_nPictureAlignment As DataDynamics.ActiveReports.PictureAlignment
    Private m_nSizeMode As DataDynamics.ActiveReports.SizeModes
    Private m_nLogo As TPPScorecardLogo
    '***************************************************************************\\

    Public Sub New()
        '-----------------------------------------------------------------------\\
        ' Basic init - no borders                        					    \\
        '-----------------------------------------------------------------------\\
        MyBase.New()
        m_nPictureAlignment = DataDynamics.ActiveReports.PictureAlignment.Center
        m_nSizeMode = DataDynamics.ActiveReports.SizeModes.Stretch
        ' The transparent pen style hides the inherited box border.
        Me.LineStyle = DataDynamics.ActiveReports.Document.PenStyles.Transparent
    End Sub

    ''' <summary>
    ''' Which logo the box shows. The constructor does not set it, so it starts at the enum's
    ''' default value.
    ''' </summary>
    <Category("(Data Setup)")> _
    Public Property Logo() As TPPScorecardLogo
        Get
            Return m_nLogo
        End Get
        Set(ByVal Value As TPPScorecardLogo)
            m_nLogo = Value
        End Set
    End Property

    <Category("Appearance")> _
    Public Property PictureAlignment() As DataDynamics.ActiveReports.PictureAlignment
        Get

            Return m_nPictureAlignment

        End Get
        Set(ByVal Value As DataDynamics.ActiveReports.PictureAlignment)

            m_nPictureAlignment = Value

        End Set
    End Property

    <Category("Appearance")> _
    Public Property SizeMode() As DataDynamics.ActiveReports.SizeModes
        Get

            Return m_nSizeMode

        End Get
        Set(ByVal Value As DataDynamics.ActiveReports.SizeModes)

            m_nSizeMode = Value

        End Set
    End Property
End Class

''' <summary>
''' Line element described by two end points, a color, a pen style and a width.
''' </summary>
<Serializable()> _
Friend Class ScorecardLine
    Inherits ScorecardBase
    '+----------------------------------------------------------------------------\\
    '| Purpose:  Object to hold the property data for the lines on the          \\
    '|           scorecard.                                                     \\
    '+----------------------------------------------------------------------------\\

    '**************************************************************************\\
    ' Class level variables                                                      \\
    '**************************************************************************\\
    Private m_sX1 As Single
    Private m_sX2 As Single
    Private m_sY1 As Single
    Private m_sY2 As Single
    ''' <summary>
    ''' Defaults are black, solid and width 1, and the end points start at 0.
    ''' </summary>
    Private m_objLineColor As Color = Color.Black
    Private m_nLineStyle As PenStyles = DataDynamics.ActiveReports.Document.PenStyles.Solid
    Private m_sLineWidth As Short = 1 'Default line width

    Protected Overrides Function GetProperties() As PropertyDescriptorCollection
        ' PropertyDescriptorCollection.Sort with a name array puts X1, Y1, X2 and Y2 first in that
        ' order and sorts the other properties after them. A property grid therefore lists the
        ' start point, then the end point, ahead of the rest.
        Return MyBase.GetProperties.Sort(New String() {"X1", "Y1", "X2", "Y2"})
    End Function

    <Category("Layout")> _
    Public Property X1() As Single
        Get

            Return m_sX1

        End Get
        Set(ByVal Value As Single)

            m_sX1 = Value

        End Set
    End Property

    <Category("Layout")> _
    Public Property X2() As Single
        Get

            Return m_sX2

        End Get
        Set(ByVal Value As Single)

            m_sX2 = Value

        End Set
    End Property

    <Category("Layout")> _
    Public Property Y1() As Single
        Get

            Return m_sY1

        End Get
        Set(ByVal Value As Single)

            m_sY1 = Value

        End Set
    End Property

    <Category("Layout")> _
    Public Property Y2() As Single
        Get

            Return m_sY2

        End Get
        Set(ByVal Value As Single)

            m_sY2 = Value

        End Set
    End Property

    <Category("Appearance")> _
    Public Property LineColor() As Color
        Get
            Return m_objLineColor
        End Get
        Set(ByVal Value As Color)
            m_objLineColor = Value
        End Set
    End Property

    <Category("Appearance")> _
    Public Property LineStyle() As PenStyles
        Get
            Return m_nLineStyle
        End Get
        Set(ByVal Value As PenStyles)
            m_nLineStyle = Value
        End Set
    End Property

    <Category("Appearance")> _
    Public Property LineWidth() As Short
        Get

            Return m_sLineWidth

        End Get
        Set(ByVal Value As Short)

            m_sLineWidth = Value

        End Set
    End Property


End Class
