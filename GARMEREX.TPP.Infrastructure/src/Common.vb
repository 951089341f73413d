Imports System.ComponentModel
''' <summary>
''' Both members carry explicit values, so no member is 0 and an unset TPPConstants field matches
''' neither.
''' </summary>
Public Enum TPPConstants
    NoIndex = 999
    NoScore = 9999
End Enum
''' <summary>
''' No explicit values are set: USGA is 0, so an unset field reads as USGA, and HandicapAllocation
''' is 2.
''' </summary>
Public Enum TPPCardMatchMethod
    <Description("USGA Handicap Manual")> USGA
    <Description("USGA Handicap Allocation Method")> USGAHandicapAllocation
    <Description("Use Strokes Where They Fall")> HandicapAllocation
End Enum
''' <summary>
''' None is the last member, 8, not 0, so a default TPPHandicapMethod value means USGA, not None.
''' </summary>
Public Enum TPPHandicapMethod
    <Description("USGA")> USGA
    <Description("Scheid")> Scheid
    <Description("Use Scheid if No USGA")> ScheidIfNH
    <Description("Flight")> Flt
    <Description("Combination")> Combination
    <Description("Match Play")> MatchPlay
    <Description("100%")> OneHundredPercent
    <Description("Shot Value")> ShotValue
    <Description("None")> None
End Enum
''' <summary>
''' Values equal the hole counts; HolesOther is 0, which is also the value of an unset field.
''' </summary>
Public Enum TPPRoundLengths
    <Description("18")> Holes18 = 18
    <Description("9")> Holes9 = 9
    <Description("36")> Holes36 = 36
    <Description("Other")> HolesOther = 0
End Enum
