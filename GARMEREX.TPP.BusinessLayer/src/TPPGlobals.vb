''' <summary>
''' Integer-backed enums for grouping, flighting, match play, hole scoring, lookups and caddie
''' requests, with no methods of their own. Many members carry a System.ComponentModel.Description
''' attribute, whose text is read through reflection and gives a display label that can differ from
''' the member name. A member without an explicit value is one more than the member before it.
''' Inserting or reordering such a member therefore renumbers every implicit member after it.
''' TPPFlightMethod reuses TPPGroupingTypes numbers for the methods the two share.
''' </summary>
Public Enum TPPGroupingMethods
   Team = 0
   ''' <summary>
   ''' Implicit values make Flight 1 and Pairing 2; these numbers have no link to
   ''' TPPGroupingTypes.Pairing, which is 28.
   ''' </summary>
   Flight
   Pairing
End Enum
''' <summary>
''' Members without an explicit value count up from 0 in order, for example Club 9, Age 13 and
''' MemberGuest 27, so inserting a member shifts every later value. Manual and RapidEntry are fixed
''' at 999 and 998; the members after them carry on from 28 (Pairing).
''' </summary>
Public Enum TPPGroupingTypes
   <System.ComponentModel.Description("Handicap Index")> HandicapIndex = 0
   <System.ComponentModel.Description("Course Handicap")> CourseHandicap
   <System.ComponentModel.Description("Entry Number")> EntryNumber
   <System.ComponentModel.Description("Sort Sequence 1")> SortSequence1
   <System.ComponentModel.Description("Sort Sequence 2")> SortSequence2
   <System.ComponentModel.Description("Sort Sequence 3")> SortSequence3
   <System.ComponentModel.Description("Sort Sequence 4")> SortSequence4
   <System.ComponentModel.Description("Sort Sequence Alpha 1")> SortSequenceAlpha1
   <System.ComponentModel.Description("Sort Sequence Alpha 2")> SortSequenceAlpha2
   <System.ComponentModel.Description("Club Name")> Club
   <System.ComponentModel.Description("School")> School
   <System.ComponentModel.Description("State")> State
   <System.ComponentModel.Description("ABCD")> ABCD
   <System.ComponentModel.Description("Age")> Age
   <System.ComponentModel.Description("Flight Seed")> FlightSeed
   <System.ComponentModel.Description("Sum of Gross Score")> Gross
   <System.ComponentModel.Description("Sum of Net Score")> Net
   ''' <summary>
   ''' Zone holds 17, but its Description label is "College", so the label text and the ToString
   ''' text differ for this member.
   ''' </summary>
   <System.ComponentModel.Description("College")> Zone
   <System.ComponentModel.Description("Reassign Starting Times")> ReassignTimes
   <System.ComponentModel.Description("Use Previous Round")> PreviousRound
   <System.ComponentModel.Description("Random")> Random
   <System.ComponentModel.Description("Low Player H.I.")> LowIndex
   <System.ComponentModel.Description("High Player H.I.")> HighIndex
   <System.ComponentModel.Description("Flight Per Round")> PerRound
   <System.ComponentModel.Description("Qualifying Score")> QualifyingScore
   <System.ComponentModel.Description("Match Play Seed")> MatchSeed
   <System.ComponentModel.Description("Wheel")> Wheel
   <System.ComponentModel.Description("Member/Guest")> MemberGuest
   ''' <summary>
   ''' Declared out of value order; [Enum].GetValues sorts by value, so it returns RapidEntry 998
   ''' and then Manual 999 after every other member, not at their declared position.
   ''' </summary>
   <System.ComponentModel.Description("Manual")> Manual = 999
   <System.ComponentModel.Description("Rapid Entry")> RapidEntry = 998
   ''' <summary>
   ''' The explicit 28 is needed: left implicit, Pairing would follow RapidEntry as 999 and share
   ''' the value of Manual. From here each line adds one, so MatchesWon is 29 and WorstIndex ends at
   ''' 57.
   ''' </summary>
   <System.ComponentModel.Description("Pairing")> Pairing = 28
   <System.ComponentModel.Description("Matches Won")> MatchesWon
   <System.ComponentModel.Description("Matches Halved")> MatchesHalved
   <System.ComponentModel.Description("Matches Lost")> MatchesLost
   <System.ComponentModel.Description("Stableford")> Stableford
   <System.ComponentModel.Description("Stableford Gross")> StablefordGross
   <System.ComponentModel.Description("Stableford Net")> StablefordNet
   <System.ComponentModel.Description("Round")> Round
   <System.ComponentModel.Description("Average")> Average
   <System.ComponentModel.Description("CALSAVIA")> CALSAVIA
   <System.ComponentModel.Description("CR18")> CR18
   <System.ComponentModel.Description("EGA Shot Percent")> EGAShotPercent
   <System.ComponentModel.Description("WEGA Shot Percent")> WEGAShotPercent
   <System.ComponentModel.Description("WEGA Raw")> WEGARaw
   <System.ComponentModel.Description("WGHP")> WGHP
   <System.ComponentModel.Description("WHP")> WHP
   <System.ComponentModel.Description("WP")> WP
   <System.ComponentModel.Description("WP Raw")> WPRaw
   <System.ComponentModel.Description("WWP")> WWP
   <System.ComponentModel.Description("POW GHP")> POWGHP
   <System.ComponentModel.Description("POW WHP")> POWWHP
   <System.ComponentModel.Description("POW WP")> POWWP
   <System.ComponentModel.Description("POW Index")> POWIndex
   ''' <summary>
   ''' Index is 51, separate from HandicapIndex 0 and POWIndex 50, and its label is plain "Index",
   ''' not "Handicap Index".
   ''' </summary>
   <System.ComponentModel.Description("Index")> Index
   <System.ComponentModel.Description("Mean")> Mean
   <System.ComponentModel.Description("Name")> Name
   <System.ComponentModel.Description("Position")> Position
   <System.ComponentModel.Description("Refreshed Handicap Index")> RefreshedHandicapIndex
   <System.ComponentModel.Description("TRU")> TRU
   <System.ComponentModel.Description("Worst Index")> WorstIndex
End Enum
''' <summary>
''' Implicit numbering runs from Match 0 to MatchesHalved 12; for example RoundRobin is 2 and
''' ClosestToPin 7.
''' </summary>
Public Enum TPPMatchGroupTypes
   <System.ComponentModel.Description("Match Play")> Match = 0
   <System.ComponentModel.Description("Consolation Match Play")> Consolation
   <System.ComponentModel.Description("Round Robin")> RoundRobin
   <System.ComponentModel.Description("League Play")> League
   <System.ComponentModel.Description("Cup Matches")> CupMatch
   <System.ComponentModel.Description("League Round Robin")> LeagueRoundRobin
   <System.ComponentModel.Description("Segmented")> Segmented
   <System.ComponentModel.Description("Closest to Pin")> ClosestToPin
   <System.ComponentModel.Description("Low Score")> LowScore
   <System.ComponentModel.Description("Front Nine")> FrontNine
   <System.ComponentModel.Description("Back Nine")> BackNine
   <System.ComponentModel.Description("Cross Over Match Play")> CrossOverMatchPlay
   ''' <summary>
   ''' Same name and label as TPPGroupingTypes.MatchesHalved, but the value is 12 here and 30 there,
   ''' so a number cast from one enum to the other names a different member.
   ''' </summary>
   <System.ComponentModel.Description("Matches Halved")> MatchesHalved
End Enum
Public Enum TPPMatchPlayConsolationMethod
   <System.ComponentModel.Description("None")> None = 0
   <System.ComponentModel.Description("First Round")> FirstRound
   ''' <summary>
   ''' ThirdPlaceMatch is 2 and FirstRound 1; None is 0 and so is the default value.
   ''' </summary>
   <System.ComponentModel.Description("3rd Place Match")> ThirdPlaceMatch
End Enum
Public Enum TPPMatchContestantStatus
   <System.ComponentModel.Description("Active")> Active = 0
   <System.ComponentModel.Description("Bye")> Bye
   <System.ComponentModel.Description("To Be Determined")> TBD
   ''' <summary>
   ''' W and L are 3 and 4 and carry the labels "Win" and "Loss"; an unset status is 0, Active.
   ''' </summary>
   <System.ComponentModel.Description("Win")> W
   <System.ComponentModel.Description("Loss")> L
End Enum

''' <summary>
''' No Description attributes here, so only the member names are available as text; values run from
''' Regular 0 to ST 4.
''' </summary>
Public Enum TPPMatchHoleScoreType
   Regular = 0
   X
   C
   SD
   ST
End Enum

Public Enum TPPMatchFind
   ''' <summary>
   ''' ID 0 is the default when no member is given; MatchNumber is 1.
   ''' </summary>
   ID = 0
   MatchNumber
End Enum

Public Enum TPPMatchGroupRoundFind
   ID = 0
   Round
   ''' <summary>
   ''' TournamentRoundID is 2, after ID 0 and Round 1.
   ''' </summary>
   TournamentRoundID
End Enum

''' <summary>
''' Groups is 0, so an unset value of this type means Groups, not Size.
''' </summary>
Public Enum TPPFlightSizeMethod
   ''' <summary>
   ''' Every member has an explicit value, so their order here does not set the numbers; GetValues
   ''' returns Groups, Size, PerFlight, BasedOnTeamsPlayers, then Manual.
   ''' </summary>
   <System.ComponentModel.Description("Size of Flights")> Size = 1
   <System.ComponentModel.Description("Number of Flights")> Groups = 0
   <System.ComponentModel.Description("Select per Flight")> PerFlight = 2
   <System.ComponentModel.Description("Manual")> Manual = 999
   <System.ComponentModel.Description("Based on Teams/Players")> BasedOnTeamsPlayers = 3
End Enum
''' <summary>
''' Shared members carry the same values as in TPPGroupingTypes: the first nine run 0 to 8, then Age
''' 13, Gross 15, Net 16, Random 20, LowIndex 21, HighIndex 22, MatchSeed 25 and Manual 999. A value
''' therefore names the same method in both enums. Methods that TPPGroupingTypes lacks start at 100.
''' </summary>
Public Enum TPPFlightMethod
   <System.ComponentModel.Description("Handicap Index")> HandicapIndex = 0
   <System.ComponentModel.Description("Course Handicap")> CourseHandicap
   <System.ComponentModel.Description("Entry Number")> EntryNumber
   <System.ComponentModel.Description("Sort Sequence 1")> SortSequence1
   <System.ComponentModel.Description("Sort Sequence 2")> SortSequence2
   <System.ComponentModel.Description("Sort Sequence 3")> SortSequence3
   <System.ComponentModel.Description("Sort Sequence 4")> SortSequence4
   <System.ComponentModel.Description("Sort Sequence Alpha 1")> SortSequenceAlpha1
   <System.ComponentModel.Description("Sort Sequence Alpha 2")> SortSequenceAlpha2
   <System.ComponentModel.Description("Age")> Age = 13
   <System.ComponentModel.Description("Sum of Gross Score")> Gross = 15
   <System.ComponentModel.Description("Sum of Net Score")> Net = 16
   <System.ComponentModel.Description("Random")> Random = 20
   <System.ComponentModel.Description("Low Player H.I.")> LowIndex = 21
   <System.ComponentModel.Description("High Player H.I.")> HighIndex = 22
   ''' <summary>
   ''' Manual sits out of order, so MatchSeed below needs its explicit 25; left implicit, it would
   ''' follow 999 and become 1000.
   ''' </summary>
   <System.ComponentModel.Description("Manual")> Manual = 999
   <System.ComponentModel.Description("Match Play Seed")> MatchSeed = 25
   ''' <summary>
   ''' None opens the block of flight-only methods at 100, above every shared value up to 25.
   ''' </summary>
   <System.ComponentModel.Description("None")> None = 100
   <System.ComponentModel.Description("Custom")> Custom = 101
   ''' <summary>
   ''' ByPos is set to 102, which implicit counting after Custom 101 would also give. SS is 103, and
   ''' each later line adds one, ending with ByGenderAge at 131.
   ''' </summary>
   <System.ComponentModel.Description("Position")> ByPos = 102
   <System.ComponentModel.Description("Sort Sequence")> SS
   <System.ComponentModel.Description("Sort Sequence Points")> SS_Pts
   <System.ComponentModel.Description("Stableford")> Stabl
   <System.ComponentModel.Description("Score")> ByScore
   <System.ComponentModel.Description("Last Name")> ByLastName
   <System.ComponentModel.Description("Last Name (Alpha)")> ByLastName_Alpha
   <System.ComponentModel.Description("H.I. (Alpha)")> HI_Alpha
   <System.ComponentModel.Description("Position (Alpha)")> ByPos_Alpha
   <System.ComponentModel.Description("Score (Alpha)")> ByScore_Alpha
   <System.ComponentModel.Description("Net Score (Alpha)")> ByNetScore_Alpha
   <System.ComponentModel.Description("First Name")> ByFirstName
   <System.ComponentModel.Description("First Name (Alpha)")> ByFirstName_Alpha
   <System.ComponentModel.Description("Rotating")> Rotating
   <System.ComponentModel.Description("Subjective")> Subjective
   <System.ComponentModel.Description("Multiple Criteria")> MultipleCriteria
   <System.ComponentModel.Description("H.I. and Gross Score")> Index_Gross
   <System.ComponentModel.Description("H.I. and Net Score")> Index_Net
   <System.ComponentModel.Description("Points")> Points
   <System.ComponentModel.Description("Points with Team")> PointsWithTeam
   <System.ComponentModel.Description("H.I. and Points")> Index_Points
   <System.ComponentModel.Description("H.I. and Points with Team")> Index_PointsWithTeam
   <System.ComponentModel.Description("Handicap Index after Round")> Handicap_Index_AfterRound
   <System.ComponentModel.Description("H.I. and H.I.")> Index_Index
   <System.ComponentModel.Description("H.I. and H.I. after Round")> Index_IndexAfter
   <System.ComponentModel.Description("Person's Choice")> PersonsChoice
   <System.ComponentModel.Description("Match Play Auto (Medal Pool)")> MPAutoMedalPool
   <System.ComponentModel.Description("Match Play Auto (Continental)")> MPAutoContinental
   <System.ComponentModel.Description("Match Play Manual Seedings")> MPManualSeedings
   <System.ComponentModel.Description("Gender and Age")> ByGenderAge
End Enum
Public Enum TPPFlightMemberFind
   ID = 0
   ''' <summary>
   ''' MemberID is 1; ID is 0 and so the default.
   ''' </summary>
   MemberID
End Enum
Public Enum TPPFlightListFind
   FlightID = 0
   ''' <summary>
   ''' MatchGroupRoundID is 1; FlightID is 0 and so the default.
   ''' </summary>
   MatchGroupRoundID
End Enum
''' <summary>
''' _Parent has no description; Walk is 0 and so is the default value.
''' </summary>
Public Enum TPPCaddieRequest
   ''' <summary>
   ''' [Enum].GetValues sorts by unsigned magnitude, so -1 comes after CartCaddie 3 in its result.
   ''' Cart is 1 and Caddie 2.
   ''' </summary>
   _Parent = -1
   <System.ComponentModel.Description("Walk")> Walk = 0
   <System.ComponentModel.Description("Cart")> Cart
   <System.ComponentModel.Description("Caddie")> Caddie
   <System.ComponentModel.Description("Cart & Caddie")> CartCaddie
End Enum
