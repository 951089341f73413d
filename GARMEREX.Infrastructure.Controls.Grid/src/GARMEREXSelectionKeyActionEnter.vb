''' <summary>
''' Chooses what the Enter key does: MoveToSelected, or None for no action.
''' </summary>
Public Enum GARMEREXSelectionKeyActionEnter
    MoveToSelected
    None
End Enum
