''' <summary>
''' Active is 1 and the rest count up to Inactive 7; no member is 0.
''' </summary>
Public Enum TPPStatus
    Active = 1
    Cut
    DQ
    NC
    WD
    NS
    Inactive
End Enum
