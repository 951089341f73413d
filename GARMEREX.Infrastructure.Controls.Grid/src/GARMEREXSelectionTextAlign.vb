''' <summary>
''' Column alignment for SelectionColumns. Each value is the matching grid alignment, because
''' SelectionColumns hands it to Column.TextAlign as it is.
''' </summary>
Public Enum GARMEREXSelectionTextAlign
    Center = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
    Right = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
    RightCenter = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
    Far = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
End Enum
