''' <summary>
''' Active is 1 and the rest count up to Postponed 13; no member is 0.
''' </summary>
Public Enum TPPStatus
    Active = 1
    Cut
    DQ
    NC
    WD
    NS
    Inactive
    Incomplete
    IncompleteActive
    Mover
    EndOfRound
    Verified
    Postponed
End Enum
