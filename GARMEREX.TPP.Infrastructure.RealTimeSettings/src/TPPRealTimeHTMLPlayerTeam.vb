' Two choices, player seed or player score, labelled by Description attributes; Seed is 0.
Option Explicit On
Option Strict On
#Region " TPPRealTimeHTMLPlayerTeam Enumerations "
Public Enum TPPRealTimeHTMLPlayerTeam
    <ComponentModel.Description("Player Seed")> Seed
    <ComponentModel.Description("Player Score")> Score
End Enum
#End Region ' TPPRealTimeHTMLPlayerTeam Enumerations
