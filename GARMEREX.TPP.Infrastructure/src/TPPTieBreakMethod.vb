Imports System.ComponentModel
''' <summary>
''' Ranges is 4, and Pairing jumps to 6, so no member has 5.
''' </summary>
Public Enum TPPTieBreakMethod
    ''' <summary>
    ''' None is 0 and the following members count up to Ranges at 4, so an unset field means None.
    ''' </summary>
    None
    <Description("Return Sequence")> ReturnSequence
    <Description("Card Match")> CardMatch
    <Description("Playoff (First Place)")> Playoff
    ''' <summary>
    ''' Ranges, like None, has no Description attribute for a lookup to find.
    ''' </summary>
    Ranges
    <Description("Pairing Position")> Pairing = 6
    ''' <summary>
    ''' The explicit 7 equals what follows Pairing = 6 anyway; later members count on to Random at
    ''' 19.
    ''' </summary>
    <Description("Count Back")> TBR_CountBack = 7
    <Description("Decision Back")> DecisionBack
    <Description("Best Base 18")> bestBase18
    <Description("Total 18")> total18
    <Description("Next Playoff Round")> _NextPlayoffRound
    <Description("Enter Manually")> _EnterManually
    <Description("Matchup")> Matchup
    <Description("Best Ball")> BestBall
    <Description("Aces")> Aces
    <Description("Halve Matching")> HalveMatching
    <Description("Chicago Back 6")> ChicagoBack6
    <Description("Chicago Low 6")> ChicagoLo6
    <Description("Random")> Random
End Enum
