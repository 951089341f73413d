Public Enum TPPGroupingMethods
   Team = 0
   Flight
   Pairing
End Enum
''' <summary>
''' Members without an explicit value count up from 0 in order, for example Club 9, Age 13 and
''' MemberGuest 27, so inserting a member shifts every later value. Manual and RapidEntry are fixed
''' at 999 and 998.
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
   <System.ComponentModel.Description("Manual")> Manual = 999
   <System.ComponentModel.Description("Rapid Entry")> RapidEntry = 998
End Enum
Public Enum TPPMatchGroupTypes
   <System.ComponentModel.Description("Match Play")> Match = 0
   <System.ComponentModel.Description("Consolation Match Play")> Consolation
   <System.ComponentModel.Description("Round Robin")> RoundRobin
   <System.ComponentModel.Description("League Play")> League
   <System.ComponentModel.Description("Cup Matches")> CupMatch
End Enum
Public Enum TPPMatchPlayConsolationMethod
   <System.ComponentModel.Description("None")> None = 0
   <System.ComponentModel.Description("First Round")> FirstRound
   <System.ComponentModel.Description("3rd Place Match")> ThirdPlaceMatch
End Enum
Public Enum TPPMatchContestantStatus
   <System.ComponentModel.Description("Active")> Active = 0
   <System.ComponentModel.Description("Bye")> Bye
   <System.ComponentModel.Description("To Be Determined")> TBD
End Enum

Public Enum TPPMatchHoleScoreType
   Regular = 0
   X
   C
End Enum

Public Enum TPPMatchFind
   ID = 0
   MatchNumber
End Enum

Public Enum TPPMatchGroupRoundFind
   ID = 0
   Round
   TournamentRoundID
End Enum

''' <summary>
''' Groups is 0, so an unset value of this type means Groups, not Size.
''' </summary>
Public Enum TPPFlightSizeMethod
   <System.ComponentModel.Description("Size of Flights")> Size = 1
   <System.ComponentModel.Description("Number of Flights")> Groups = 0
   <System.ComponentModel.Description("Select per Flight")> PerFlight = 2
   <System.ComponentModel.Description("Manual")> Manual = 999
End Enum
''' <summary>
''' Shared members carry the same values as in TPPGroupingTypes: the first nine run 0 to 8, then Age
''' 13, Gross 15, Net 16, Random 20, LowIndex 21, HighIndex 22 and Manual 999. A value therefore
''' names the same method in both enums.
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
   <System.ComponentModel.Description("Manual")> Manual = 999
End Enum
Public Enum TPPFlightMemberFind
   ID = 0
   MemberID
End Enum
Public Enum TPPFlightListFind
   FlightID = 0
   MatchGroupRoundID
End Enum
''' <summary>
''' _Parent has no description; Walk is 0 and so is the default value.
''' </summary>
Public Enum TPPCaddieRequest
   _Parent = -1
   <System.ComponentModel.Description("Walk")> Walk = 0
   <System.ComponentModel.Description("Cart")> Cart
   <System.ComponentModel.Description("Caddie")> Caddie
   <System.ComponentModel.Description("Cart & Caddie")> CartCaddie
End Enum
