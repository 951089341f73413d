Imports System.ComponentModel
''' <summary>
''' BestBall through GrossPlusNetE are 0 to 3 and Chip_Pool through TEAM 4 to 8, while Manual (998)
''' and BestBallVariable (999) sit apart.
''' </summary>
Public Enum TPPScoringMethod
    <Description("Best Ball")> BestBall
    <Description("Best Score")> BestScore
    <Description("Gross + Net Inclusive")> GrossPlusNetI
    <Description("Gross + Net Exclusive")> GrossPlusNetE
    <Description("Manual")> Manual = 998
    <Description("Variable Best Ball")> BestBallVariable = 999
    <Description("Chip Pool")> Chip_Pool = 4
    <Description("ESC (ADB)")> ESCADB = 5
    <Description("Gross Summary")> ScoringMethodGSummary = 6
    <Description("Stableford Team")> StablefordTeam = 7
    <Description("Team")> TEAM = 8
End Enum
