' Which scorecards to include: none, players, teams, or both. None is 0, so an unset value
' includes none.
Option Explicit On
Option Strict On
#Region " TPPRealTimeHTMLScorecards Enumerations "
Public Enum TPPRealTimeHTMLScorecards
    <ComponentModel.Description("<None>")> None
    <ComponentModel.Description("Players")> Players
    <ComponentModel.Description("Teams")> Teams
    <ComponentModel.Description("Teams/Players")> Both
End Enum
#End Region ' TPPRealTimeHTMLScorecards Enumerations
