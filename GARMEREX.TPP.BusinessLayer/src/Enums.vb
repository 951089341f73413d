''' <summary>
''' Values are explicit and out of declaration order. Enum.GetValues returns them sorted by number,
''' so School (10) comes before State (11) there, and Manual (999) comes after RapidEntry (998).
''' </summary>
Public Enum TPPTeamMethod
    <System.ComponentModel.Description("Handicap Index")> [HandicapIndex] = 0
    <System.ComponentModel.Description("Course Handicap")> [CourseHandicap] = 1
    <System.ComponentModel.Description("Entry Number")> [EntryNumber] = 2
    <System.ComponentModel.Description("Sort Sequence 1")> [SortSequence1] = 3
    <System.ComponentModel.Description("Sort Sequence 2")> [SortSequence2] = 4
    <System.ComponentModel.Description("Sort Sequence 3")> [SortSequence3] = 5
    <System.ComponentModel.Description("Sort Sequence 4")> [SortSequence4] = 6
    <System.ComponentModel.Description("Sort Sequence Alpha 1")> [SortSequenceAlpha1] = 7
    <System.ComponentModel.Description("Sort Sequence Alpha 2")> [SortSequenceAlpha2] = 8
    <System.ComponentModel.Description("Club Name")> [Club] = 9
    <System.ComponentModel.Description("State")> [State] = 11
    <System.ComponentModel.Description("ABCD")> ABCD = 12
    <System.ComponentModel.Description("Age")> [Age] = 13
    <System.ComponentModel.Description("Flight Seed")> [FlightSeed] = 14
    <System.ComponentModel.Description("Sum of Gross Score")> Gross = 15
    <System.ComponentModel.Description("Sum of Net Score")> Net = 16
    ''' <summary>
    ''' School is declared after Net but is 10, which puts it between Club and State.
    ''' </summary>
    <System.ComponentModel.Description("School")> School = 10
    <System.ComponentModel.Description("Random")> [Random] = 20

    <System.ComponentModel.Description("Wheel")> Wheel = 26

    <System.ComponentModel.Description("Member/Guest")> MemberGuest = 27

    ''' <summary>
    ''' Manual and RapidEntry sit far above the other values, so they never collide with the 0-27
    ''' range.
    ''' </summary>
    <System.ComponentModel.Description("Manual")> Manual = 999
    <System.ComponentModel.Description("Rapid Team Entry")> RapidEntry = 998
    <System.ComponentModel.Description("None")> None = 100
    <System.ComponentModel.Description("Member/Multiple Guests")> MemberMultipleGuests = 102
    <System.ComponentModel.Description("Alpha Sort Sequence Group")> AlphaSortSequenceGroup
    <System.ComponentModel.Description("Numeric Sort Sequence Group")> NumericSortSequenceGroup
    <System.ComponentModel.Description("Flight Letter within Team")> FlightLetterWithinTeam
    <System.ComponentModel.Description("Round Alpha Sort Sequence Tie")> RoundAlphaSortSequenceTie
    <System.ComponentModel.Description("Round Numeric Sort Sequence Tie")> RoundNumericSortSequenceTie
    <System.ComponentModel.Description("Round Scores, Ties by Count")> RoundScoresTiesByCount
    <System.ComponentModel.Description("Round Scores, Ties with Team")> RoundScoresTiesWithTeam
    <System.ComponentModel.Description("Round Scores, Ties without Team")> RoundScoresTiesWithoutTeam
    <System.ComponentModel.Description("Players on Team")> PlayersOnTeam
    <System.ComponentModel.Description("Net Best Ball 2")> NetBestBall2
    <System.ComponentModel.Description("Team")> Team
    <System.ComponentModel.Description("Sub Method")> SubMethod
    <System.ComponentModel.Description("Skills Balanced")> SkillsBalanced
    <System.ComponentModel.Description("Standard")> Standard
End Enum

''' <summary>
''' Shared members carry the same numbers as in TPPTeamMethod. A number cast between the two enums
''' keeps its meaning only for those. For example, 11 is State in TPPTeamMethod but has no member
''' here, and 17-19, 21 and 22 exist only here.
''' </summary>
Public Enum TPPPairingMethod
    <System.ComponentModel.Description("Handicap Index")> [HandicapIndex] = 0
    <System.ComponentModel.Description("Course Handicap")> [CourseHandicap] = 1
    <System.ComponentModel.Description("Entry Number")> [EntryNumber] = 2
    <System.ComponentModel.Description("Sort Sequence 1")> [SortSequence1] = 3
    <System.ComponentModel.Description("Sort Sequence 2")> [SortSequence2] = 4
    <System.ComponentModel.Description("Sort Sequence 3")> [SortSequence3] = 5
    <System.ComponentModel.Description("Sort Sequence 4")> [SortSequence4] = 6
    <System.ComponentModel.Description("Sort Sequence Alpha 1")> [SortSequenceAlpha1] = 7
    <System.ComponentModel.Description("Sort Sequence Alpha 2")> [SortSequenceAlpha2] = 8
    <System.ComponentModel.Description("Club Name")> [Club] = 9
    <System.ComponentModel.Description("School")> School = 10
    <System.ComponentModel.Description("ABCD")> ABCD = 12
    <System.ComponentModel.Description("Age")> [Age] = 13
    <System.ComponentModel.Description("Flight Seed")> [FlightSeed] = 14
    <System.ComponentModel.Description("Sum of Gross Score")> Gross = 15
    <System.ComponentModel.Description("Sum of Net Score")> Net = 16
    ''' <summary>
    ''' The display text is "College", not the member name. Anything that matches on the description
    ''' must use "College".
    ''' </summary>
    <System.ComponentModel.Description("College")> Zone = 17
    <System.ComponentModel.Description("Use Previous Round")> PreviousRound = 19
    ''' <summary>
    ''' ReassignTimes is 18, one below PreviousRound, although it is declared after it.
    ''' </summary>
    <System.ComponentModel.Description("Reassign Starting Times")> ReassignTimes = 18
    <System.ComponentModel.Description("Low Player H.I.")> LowIndex = 21
    <System.ComponentModel.Description("High Player H.I.")> HighIndex = 22
    <System.ComponentModel.Description("Random")> [Random] = 20
    <System.ComponentModel.Description("Manual")> Manual = 999
    <System.ComponentModel.Description("Custom")> Custom = 101
    <System.ComponentModel.Description("Match Play")> MatchPlay = 102
    <System.ComponentModel.Description("Sort")> Sort = 103
End Enum

''' <summary>
''' Determines how a pairing will be flighted.
''' </summary>
''' <remarks></remarks>
Public Enum TPPPairingFlight
    ''' <summary>
    ''' Ignore is 0, so an unset TPPPairingFlight means flights are ignored.
    ''' </summary>
    <System.ComponentModel.Description("Ignore Flights")> [Ignore] = 0    ' Flights are ignored.
    <System.ComponentModel.Description("Flights with Overlap")> [Overlap] = 1
    <System.ComponentModel.Description("Flights without Overlap")> [NoOverlap] = 2 ' Players can only be flighted with players within the same handicap flight.
    <System.ComponentModel.Description("Flights Individually")> [Individually] = 3
End Enum

''' <summary>
''' Determines how a pairing will flight players with the same seed together.
''' </summary>
''' <remarks></remarks>
Public Enum TPPPairingCollegeSeed
    <System.ComponentModel.Description("Player Seed")> [PlayerSeed] = 0    ' Players with the same seed will be put into the same flight together.
    <System.ComponentModel.Description("Sum of Gross Score")> [Gross] = 1         ' Player with the same accumulated gross totals will be put into the same flight together.
    <System.ComponentModel.Description("Sum of Net Score")> [Net] = 2           ' Players with the same accumulated net totals will be put into the same flight together.
End Enum

''' <summary>
''' Defines the options on how players will be paired according to a match score.  Someone will ultimately win
''' the match, as in played and teed off, and future rounds will then be dependant upon the winner of this round.
''' Trailing players however still have to play because no 'drop' rule is implemented.
''' </summary>
''' <remarks></remarks>
Public Enum TPPPairingMatchTBD
    <System.ComponentModel.Description("Assigned Order")> [AssignedOrder] = 0     ' Leaves the pairing at whatever order it initially was.
    <System.ComponentModel.Description("Move to end")> [MoveToEnd] = 1         ' Puts the TBD matches at the end, sorted by seed.
    <System.ComponentModel.Description("Move to end (reverse)")> [MoveToEndReverse] = 2  ' Puts the TBD matches at the end, sorted in reverse order.
End Enum

''' <summary>
''' Defines what type of pairing information is pulled from database when pairing is selected from the database.
''' </summary>
''' <remarks></remarks>
Public Enum TPPPairingTypes
    Players = 0         ' Pairing is broken by the pairing's players in the round.
    Teams = 1           ' Pairing is broken by the pairing's teams in the round.
    Match = 2           ' Pairing is broken by the pairing's match in the round.
    ScorePairings = 3   ' Pairing is broken by the scores of the round.
    Practice = 4        ' Practice pairing.
End Enum

Public Enum TPPPairingGroupFind
    ID = 0
    GroupNumber = 1
End Enum

Public Enum TPPPairingGroupMembersFind
    Position = 0
    MemberID = 1
End Enum

''' <summary>
''' Defines the options on how players will be sorted for reassignment of their start times, such as teeing off
''' in order of their seed - what number ranking they are in their flight, in descending or ascending order.
''' </summary>
''' <remarks></remarks>
Public Enum TPPPairingSort
    <System.ComponentModel.Description("Ascending")> [Ascending] = 0
    <System.ComponentModel.Description("Descending")> [Descending] = 1
    <System.ComponentModel.Description("Descending/Honors")> [DescendingHonors] = 2
End Enum

''' <summary>
''' Defines the order in which waves will be broken apart when being assigned or reassigned their start times.
''' </summary>
''' <remarks></remarks>
Public Enum TPPPairingWaveMethod
    Alternate = 0       ' Alternates high/low, or high only assigning the waves.
    High = 1            ' Assigns times so the highest seeds play last.
    Low = 2             ' Assigns times so the highest seeds play first.
    N = 3
    U = 4
End Enum

Public Enum TPPPairingWaveFind
    ID = 0
    Wave = 1
End Enum

''' <summary>
''' Defines the tee on which a round's play starts.
''' </summary>
''' <remarks></remarks>
Public Enum TPPPairingWaveTee
    <System.ComponentModel.Description("1st")> [Tee1] = 0
    <System.ComponentModel.Description("10th")> [Tee10] = 1
    <System.ComponentModel.Description("1st/10th")> [Tee1_10] = 2
    <System.ComponentModel.Description("10th/1st")> [Tee10_1] = 3
    <System.ComponentModel.Description("Shotgun")> [Shotgun] = 4
    <System.ComponentModel.Description("All Whites")> [AllWhites] = 5
    <System.ComponentModel.Description("All Colors")> [AllColors] = 6
End Enum

Public Enum TPPPlayerFindMethod
    ID = 0
    GARMEREXNumber = 1
    LocalNumber = 2
    EntryNumber = 3
End Enum

''' <summary>
''' Used only to flag if someone is a professional. Used for reporting data.
''' </summary>
''' <remarks></remarks>
Public Enum TPPPro
    ''' <summary>
    ''' _Parent is -1, outside the 0/1 range used by Amateur and Pro. An unset TPPPro is 0, which is
    ''' Amateur, not _Parent.
    ''' </summary>
    _Parent = -1
    Amateur = 0
    Pro = 1
End Enum

Public Enum TPPRoundListFind
    TournamentRoundID = 0
    Round = 1
End Enum

''' <summary>
''' Defines the tournament's round types
''' </summary>
''' <remarks></remarks>
Public Enum TPPRoundTypes
    <System.ComponentModel.Description("Stroke")> [Stroke] = 0
    <System.ComponentModel.Description("Match")> [Match] = 1
    <System.ComponentModel.Description("Round Robin")> [RoundRobin] = 2
    <System.ComponentModel.Description("Stableford")> [Stableford] = 3
    ''' <summary>
    ''' Chicago is displayed as "Points".
    ''' </summary>
    <System.ComponentModel.Description("Points")> [Chicago] = 4
    <System.ComponentModel.Description("College")> [College] = 5
    <System.ComponentModel.Description("League Play")> [League] = 6
    <System.ComponentModel.Description("Cup Match")> [CupMatch] = 7
    <System.ComponentModel.Description("Match Play Double Elimination")> [MatchPlayDoubleElim] = 8
    <System.ComponentModel.Description("Preliminary")> [Prelims] = 9
    <System.ComponentModel.Description("Qualifying")> [Qualifying] = 10
    <System.ComponentModel.Description("Match Qualifying")> [MatchQualifying] = 11
    <System.ComponentModel.Description("Final Four Round Robin")> [Final_Four_Roundrobin] = 12
    <System.ComponentModel.Description("Round Robin Parent")> [RoundRobinParent] = 13
    <System.ComponentModel.Description("Team Group Stage")> [GroupStageTeam] = 14
    <System.ComponentModel.Description("Criteria")> [Criteria] = 15
    <System.ComponentModel.Description("Scramble")> [Scramble] = 16
    <System.ComponentModel.Description("Advance")> [Advance] = 17
    <System.ComponentModel.Description("Final")> [Final] = 18
End Enum

''' <summary>
''' Section 35 Adjustment for GARMEREX Revision Rule. This will facilitate the process of accounting
''' for this rule adjustment.
''' </summary>
''' <remarks></remarks>
Public Enum TPPSection35
    ''' <summary>
    ''' None is 0, so an unset TPPSection35 applies no adjustment.
    ''' </summary>
    <System.ComponentModel.Description("None")> None = 0
    <System.ComponentModel.Description("Off Low Rating")> Low = 1
    <System.ComponentModel.Description("Off High Rating")> High = 2
    <System.ComponentModel.Description("Off Rating on Tee")> Tee = 3
End Enum

Public Enum TPPTeamMemberFind
    ID = 0
    TournamentPlayerID = 1
End Enum

Public Enum TPPTeamMemberRoundFind
    TeamID = 0
    TournamentRoundID = 1
    TeamMemberID = 2
    TournamentPlayerID = 3
End Enum

Public Enum TPPTeamRoundFind
    TeamID = 0
    TournamentRoundID = 1
End Enum

Public Enum TPPTournamentFindMethod
    ID = 0
    Name = 1
End Enum

Public Enum TPPTournamentCourseFind
    ID = 0
    CourseID = 1
End Enum

Public Enum TPPTournamentImportResolution
    ''' <summary>
    ''' The descriptions pair 0/3, 1/4 and 2/5. The second value of each pair also matches on the
    ''' local number, e.g. GARMEREXLocal (3) is GARMEREX (0) with the local number added.
    ''' </summary>
    <System.ComponentModel.Description("GARMEREX Number Only")> GARMEREX = 0
    <System.ComponentModel.Description("GARMEREX Number and/or Name")> GARMEREXAndName = 1
    <System.ComponentModel.Description("GARMEREX Number and Prompt on Name")> GARMEREXPromptName = 2
    <System.ComponentModel.Description("GARMEREX Number and/or Local Number Only")> GARMEREXLocal = 3
    <System.ComponentModel.Description("GARMEREX Number, Local Number, Name")> GARMEREXLocalName = 4
    <System.ComponentModel.Description("GARMEREX Number, Local Number, Prompt on Name")> GARMEREXLocalPromptName = 5
End Enum

''' <summary>
''' ID and the three number lookups share 0-3 with TPPPlayerFindMethod. PlayerID and Name exist only
''' here.
''' </summary>
Public Enum TPPTournamentPlayerFind
    ID = 0
    GARMEREXNumber = 1
    LocalNumber = 2
    EntryNumber = 3
    PlayerID = 4
    Name = 5
End Enum

Public Enum TPPTournamentPlayerRoundFind
    ID = 0
    TournamentRoundID = 1
    TournamentPlayerID = 2
End Enum

Public Enum TPPTournamentTeeFind
    ID = 0
    CourseTeeID = 1
End Enum

Public Enum TPPTournamentRoundFind
    ID = 0
    Round = 1
End Enum

''' <summary>
''' The numbering differs from TPPTournamentPlayerFind, where PlayerID is 4 and Name is 5, so values
''' cannot be cast between the two.
''' </summary>
Public Enum TPPTournamentWLFind
    PlayerID = 0
    GARMEREXNumber = 1
    LocalNumber = 2
    EntryNumber = 3
    Name = 4
    Position = 5
End Enum

Public Enum TPPMatchWinner
    ''' <summary>
    ''' None is 0, so an unset TPPMatchWinner reports no winner. Halved is a separate value from
    ''' None.
    ''' </summary>
    None = 0
    A = 1
    B = 2
    Halved = 3
End Enum
