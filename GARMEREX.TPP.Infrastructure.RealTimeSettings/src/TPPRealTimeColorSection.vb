' Lists four colour sections (odd, even, header and title rows), each labelled by a Description
' attribute, with values 0 to 3.
Option Explicit On
Option Strict On
#Region " TPPRealTimeColorSection Enumerations "
Public Enum TPPRealTimeColorSection
    <ComponentModel.Description("Odd Row")> OddRow
    <ComponentModel.Description("Even Row")> EvenRow
    <ComponentModel.Description("Header Row")> HeaderRow
    <ComponentModel.Description("Title/Background")> TitleRow
End Enum

#End Region ' TPPRealTimeColorSection Enumerations
