''' <summary>
''' Chooses whether sorting is off, limited to one column, or allowed across several columns.
''' </summary>
Public Enum GARMEREXSelectionAllowSort
    None
    SingleColumn
    MultiColumn
End Enum
