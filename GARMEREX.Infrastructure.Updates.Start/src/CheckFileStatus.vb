''' <summary>
''' Result of checking a local file: current, outdated, or not present.
''' </summary>
Public Enum CheckFileStatus
    UpToDate = 0
    Outdated = 1
    NonExistant = 2
End Enum
