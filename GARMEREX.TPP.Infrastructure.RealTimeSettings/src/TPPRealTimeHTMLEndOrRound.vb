' Chooses between total strokes and relation to par, labelled by Description attributes; Strokes
' is 0.
Option Explicit On
Option Strict On
#Region " TPPRealTimeHTMLEndOrRound Enumerations "
Public Enum TPPRealTimeHTMLEndOrRound
    ' Round/End
    <ComponentModel.Description("Total Strokes")> Strokes
    ' Round/End
    <ComponentModel.Description("Relation to Par")> Relation
End Enum
#End Region ' TPPRealTimeHTMLEndOrRound Enumerations
