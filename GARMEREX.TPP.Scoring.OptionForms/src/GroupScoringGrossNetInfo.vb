''' <summary>
''' Offers three choices: gross and net together, gross only, or net only; GrossAndNet is zero, the
''' default.
''' </summary>
Public Enum GroupScoringGrossNetInfo
    GrossAndNet
    GrossOnly
    NetOnly
End Enum
