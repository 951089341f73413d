' Declares the option sets used for scorecard layout, logos, pacing, import and export, and the
' property grid. Each Description attribute holds a readable label for its member. Members without
' explicit numbers take 0, 1, 2 and so on in the order declared, so inserting a member in those
' enums renumbers every later one. TPPScorecardLogo in particular is used by CLogo directly as an
' array index from 0 to 3.
Option Explicit On
Imports System
Imports System.ComponentModel
Imports GARMEREX.TPP.Infrastructure
''' <summary>
''' The single kinds None, Player, Blank and Marker are 0 to 3, and the pairs and the triple follow
''' as 4 to 7; these are plain numbers, not bit flags, so Player Or Blank gives 3, which is Marker,
''' not PlayerBlank.
''' </summary>
Public Enum ScorecardDiagonalInclude
    <Description("Do not include Diagonal Lines")> None
    <Description("Player Lines")> Player
    <Description("Blank/Statistic Lines")> Blank
    <Description("Marker's Note Lines")> Marker
    <Description("Player and Blank/Statistic Lines")> PlayerBlank
    <Description("Player and Marker's Notes Lines")> PlayerMarker
    <Description("Blank/Statistic and Marker's Notes Lines")> BlankMarker
    <Description("Player, Blank/Statistic and Marker's Notes Lines")> PlayerBlankMarker
End Enum

''' <summary>
''' Same numbering pattern as ScorecardDiagonalInclude: HBH, InOut and Total alone are 1 to 3 and
''' their combinations are 4 to 7, so Or-ing two members does not produce the combined member.
''' </summary>
Public Enum ScorecardDiagonalPlacement
    None
    HBH
    InOut
    Total
    HBHInOut
    HBHTotal
    InOutTotal
    HBHInOutTotal
End Enum

''' <summary>
''' Values 0 to 3 index the four logo slots in CLogo, and the member names are written as text to
''' the logo file, so renaming a member makes existing saved rows fail to parse and be skipped.
''' </summary>
Public Enum TPPScorecardLogo
    Logo1
    Logo2
    Logo3
    Logo4
End Enum

Public Enum TPPPaceTypes
    <Description("Time Start/Finish")> Time
    <Description("Total Time Allocated")> Total
    <Description("Pace of Hole")> Pace
End Enum

''' <summary>
''' Explicit numbers keep each mode's value fixed even if the members are reordered.
''' </summary>
Public Enum ImportExportModes
    Import = 0
    Export = 1
    ImportFromWeb = 2
End Enum

''' <summary>
''' None is 8, after the formatting choices 0 to 7, so it is not the enum's default; a value of 0
''' means Full.
''' </summary>
Friend Enum PlayerNameOptions
    <Description("Name (Last, First)")> Full = 0
    <Description("Name (Last Upper, First)")> FullUpper = 1
    <Description("Name (First, Last)")> Reverse = 2
    <Description("Name (First, Last Upper)")> ReverseUpper = 3
    <Description("Last Name Only")> LastName = 4
    <Description("Last Name (Upper) Only")> LastNameUpper = 5
    <Description("Last Name, First Initial)")> LastFirstInitial = 6
    <Description("Last Name (Upper), First Initial")> LastUpperFirstInitial = 7
    <Description("<None>")> None = 8
End Enum

''' <summary>
''' Numbering starts at 1, so None is 1 and the enum's default value of 0 matches no member.
''' </summary>
Friend Enum PlayerNumberOptions
    <Description("<None>")> None = 1
    <Description("Local Number")> Local = 2
    <Description("GARMEREX Number")> GARMEREX = 3
    <Description("Entry Number")> Entry = 4
    <Description("Tee Name")> Tee = 5
    <Description("Local Number (Tee Name)")> LocalTee = 6
    <Description("GARMEREX Number (Tee Name)")> GARMEREXTee = 7
    <Description("Entry Number (Tee Name)")> EntryTee = 8
    <Description("Club Name")> ClubName = 9
End Enum

''' <summary>
''' Values 1 to 4 dot against the full handicap, and 5 to 8 repeat the same four choices off the low
''' player or team, so each OffLow member is its counterpart plus 4.
''' </summary>
Friend Enum ScoreCardDotOptions
    <Description("No Dots")> None = 0
    <Description("Dot Full Handicap")> Full = 1
    <Description("Half Dot Full Handicap")> Half = 2
    <Description("Dot Full Handicap (Round Down)")> HalfDrop = 3
    <Description("Dot Full Handicap (Round Up)")> HalfRoundUp = 4
    <Description("Dot Off Low Player/Team")> FullOffLow = 5
    <Description("Half Dot Off Low Player/Team")> HalfOffLow = 6
    <Description("Dot Off Low Player/Team (Round Down)")> HalfDropOffLow = 7
    <Description("Dot Off Low Player/Team (Round Up)")> HalfRoundUpOffLow = 8
End Enum

Friend Enum ScoreCardHandicapDisplayOptions
    <Description("<None>")> None = 0
    <Description("Handicap Index")> HI = 1
    <Description("Player")> Player = 2
    <Description("Player Quota")> PlayerQuota = 3
    <Description("Team (Show Full CH)")> Team = 4
    ''' <summary>
    ''' TeamHide is declared before TeamQuota but numbered 6, after TeamQuota's 5; lists built from
    ''' Enum.GetValues are ordered by value, so TeamQuota appears first there.
    ''' </summary>
    <Description("Team (Hide Full CH)")> TeamHide = 6
    <Description("Team Quota")> TeamQuota = 5
End Enum

Friend Enum ScoreCardPaceOfPlay
    ''' <summary>
    ''' CPacingOfPlayConverter leaves None out of the property grid's list, so only Finish and Start
    ''' are offered there.
    ''' </summary>
    <Description("<None>")> None = 0
    <Description("Time of Finish")> Finish = 1
    <Description("Time of Start")> Start = 2
End Enum

Friend Enum ScoreCardScoreCardGroup
    <Description("Individual")> Individual = 0
    <Description("Pairing Group")> PairingGroup = 1
    <Description("Team")> Team = 2
    <Description("Match")> Match = 3
    <Description("Blank Scorecards")> Blank = 4
End Enum

''' <summary>
''' None is 0, so the enum's default value means no score display.
''' </summary>
Friend Enum ScoreCardScoreDisplayOptions
    <Description("<None>")> None = 0
    <Description("Gross")> Gross = 1
    <Description("Net")> Net = 2
End Enum

Friend Enum ScoreCardSortOptions
    <Description("Tee and Time")> TeeTime = 0
    <Description("Name")> Name = 1
End Enum

''' <summary>
''' The type converter named here governs how this enum is shown and parsed in the property grid.
''' Values are explicit and run from 0 to 76 with no gaps, so a new member can take 77 without
''' changing any existing value.
''' </summary>
<TypeConverter(GetType(CTextMethodTypeConverter))> _
Friend Enum ScorecardTextMethod
    <Description("<None>")> None = 0
    <Description("Club Address")> ClubAddress = 1
    <Description("Club City, State")> ClubCityState = 2
    <Description("Club Name")> ClubCourseName = 3
    <Description("Club Name City, State")> ClubCourseNameCityState = 4
    <Description("Club Short Name")> ClubCourseShortName = 5
    <Description("Club and Course Name")> CourseAndClubName = 6
    <Description("Contestant")> Contestant = 7
    <Description("Course Name")> CourseName = 8
    <Description("Course Name City, State")> CourseNameCityState = 9
    <Description("Course Short Name")> CourseShortName = 10
    <Description("Entry Number")> EntryNumber = 11
    <Description("First Hole")> FirstHole = 12
    <Description("Flight Name")> FlightName = 13
    <Description("Flight Number")> FlightNumber = 14
    <Description("GARMEREX Number")> GARMEREXNumber = 15
    <Description("Group")> Group = 16
    <Description("Local Number")> LocalNumber = 17
    <Description("Match Contestants")> MatchContestants = 18
    <Description("First Name")> NameFirst = 19
    <Description("Name (Last, First)")> NameFull = 20
    <Description("Name (Last, First), City")> NameFullCity = 21
    <Description("Name (Last, First), City, State")> NameFullCityState = 22
    <Description("Name (Last, First), Club Name")> NameFullClubName = 23
    <Description("Last Name")> NameLast = 24
    <Description("Name (Last, First Initial)")> NameLastFirstInitial = 25
    <Description("Name (First Last)")> NameReverse = 26
    <Description("Name (First Last), City")> NameReverseCity = 27
    <Description("Name (First Last), City, State")> NameReverseCityState = 28
    <Description("Name (First Last), Club Name")> NameReverseClubName = 29
    <Description("Pairing Group")> PairingGroup = 30
    <Description("Play Date")> PlayDate = 31
    <Description("Player C.H.")> PlayerCH = 32
    <Description("Player Club Name")> PlayerClubName = 33
    <Description("Previous Score")> PreviousScore = 34
    <Description("Previous Team Score")> PreviousTeamScore = 35
    <Description("Round")> Round = 36
    <Description("Round Description")> RoundDescription = 37
    <Description("Round Play Date")> RoundPlayDate = 38
    <Description("Scorecard Printed Names")> SelectName = 39
    <Description("Sort Sequence 1")> SortSequence1 = 40
    <Description("Sort Sequence 2")> SortSequence2 = 41
    <Description("Sort Sequence 3")> SortSequence3 = 42
    <Description("Sort Sequence 4")> SortSequence4 = 43
    <Description("Sort Sequence Alpha 1")> SortSequenceAlpha1 = 44
    <Description("Sort Sequence Alpha 2")> SortSequenceAlpha2 = 45
    <Description("Team C.H.")> TeamHcp = 46
    <Description("Team Members")> TeamMembers = 47
    <Description("Team Name")> TeamName = 48
    <Description("Starting Tee")> Tee = 49
    <Description("Starting Time")> TeeTime = 50
    <Description("Starting Time (no AM/PM)")> TeeTimeNoAMPM = 51
    <Description("Tournament Dates")> TournamentDates = 52
    <Description("Tournament Stroke Play Dates")> StrokePlayDates = 53
    <Description("Tournament Match Play Dates")> MatchPlayDates = 54
    <Description("Tournament Name")> TournamentName = 55
    <Description("Tournament Sponsor")> TournamentSponsor = 56
    <Description("Tournament Host")> TournamentHost = 57
    <Description("Member or Guest")> MemberStatus = 58
    <Description("Pro/Am Status")> ProAmStatus = 59
    <Description("Optional Field 1")> OptionalField1 = 60
    <Description("Optional Field 2")> OptionalField2 = 61
    <Description("Optional Field 3")> OptionalField3 = 62
    <Description("Optional Field 4")> OptionalField4 = 63
    <Description("School Name")> School = 64
    <Description("Hometown")> Hometown = 65
    <Description("Age")> Age = 66
    <Description("Professional")> CourseProfessional = 67
    <Description("Tournament Chair")> CourseTournamentChair = 68
    <Description("Course Rating")> TeeRating = 69
    <Description("Course Slope")> TeeSlope = 70
    <Description("Course Rating/Slope")> TeeRatingSlope = 71
    <Description("Last Name Upper case")> NameLastUpper = 72
    <Description("Name (Last Upper case, First)")> NameFullUpper = 73
    <Description("Name (First, Last Upper case)")> NameReverseUpper = 74
    <Description("Name (Last Upper case, First Initial)")> NameLastUpperFirstInitial = 75
    <Description("Tournament Description")> TournamentDescription = 76
End Enum

Friend Enum TeamNameOptions
    <Description("Team Name")> TeamName = 0
    <Description("Last Names")> LastName = 1
    <Description("Last Names, First Initials")> LastNameFirstInitial = 2
    ''' <summary>
    ''' UseCard is 999, far from 0 to 2, and CTeamConverter removes it from the property grid's list
    ''' of choices.
    ''' </summary>
    <Description("<Use Designed Text>")> UseCard = 999
End Enum
