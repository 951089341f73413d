Imports System.ComponentModel
''' <summary>
''' Ranges is 4, and Pairing jumps to 6, so no member has 5.
''' </summary>
Public Enum TPPTieBreakMethod
    None
    <Description("Return Sequence")> ReturnSequence
    <Description("Card Match")> CardMatch
    <Description("Playoff (First Place)")> Playoff
    Ranges
    <Description("Pairing Position")> Pairing = 6
End Enum
