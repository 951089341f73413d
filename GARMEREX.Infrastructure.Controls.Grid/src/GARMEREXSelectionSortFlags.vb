''' <summary>
''' Each option is a separate bit, so options combine with Or: Ascending Or IgnoreCase gives 9.
''' </summary>
Public Enum GARMEREXSelectionSortFlags
    None = 0
    Ascending = 1
    Descending = 2
    AsDisplayed = 4
    IgnoreCase = 8
End Enum
