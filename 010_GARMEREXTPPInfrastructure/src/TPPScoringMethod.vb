Imports System.ComponentModel
''' <summary>
''' BestBall through GrossPlusNetE are 0 to 3, while Manual (998) and BestBallVariable (999) sit
''' apart.
''' </summary>
Public Enum TPPScoringMethod
    <Description("Best Ball")> BestBall
    <Description("Best Score")> BestScore
    <Description("Gross + Net Inclusive")> GrossPlusNetI
    <Description("Gross + Net Exclusive")> GrossPlusNetE
    <Description("Manual")> Manual = 998
    <Description("Variable Best Ball")> BestBallVariable = 999
End Enum
