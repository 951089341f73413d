' These are the scoring enums; YesNo.Yes is -1 so CBool gives True, and None marks a filter as
' unused.
Option Strict On
Option Explicit On 

Public Enum TPPCardMatchHoles
    Last1
    Last3
    Last6
    Last9
End Enum

Public Enum TPPTieBreakOptions
    SubTotalOnly
    TotalOnly
    SubTotalAndTotal
End Enum

Public Enum YesNo
    Yes = -1
    No = 0
    None = 999
End Enum
