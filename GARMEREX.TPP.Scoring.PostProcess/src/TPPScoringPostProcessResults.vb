#Region "ENUMERATION DECLARATIONS"

''' <summary>
''' Enumeration of different types of ringer value methods.
''' </summary>
''' <remarks></remarks>
Public Enum TPPRingerValues As System.Int32
    ''' <summary>
    ''' BestBall is 0, so it is the value an unassigned field of this type holds.
    ''' </summary>
    <System.ComponentModel.Description("Best Score")> BestScore = 1
    <System.ComponentModel.Description("Best Ball")> BestBall = 0
    <System.ComponentModel.Description("Variable Best Ball")> VariableBestBall = 999
End Enum

''' <summary>
''' Enumerates the different tie breaking methods.
''' </summary>
''' <remarks></remarks>
Public Enum TPPTieBreakMethod As System.Int32
    None = 0
    ''' <summary>
    ''' Numbers are explicit and not in declaration order; renumbering changes which member an
    ''' existing integer converts to.
    ''' </summary>
    <System.ComponentModel.Description("Card Match (entire field)")> CardMatch = 2
    <System.ComponentModel.Description("Card Match (first place only)")> CardMatch1stOnly = 5
    <System.ComponentModel.Description("Return Sequence")> ReturnSequence = 1
    <System.ComponentModel.Description("Playoff (first place)")> Playoff = 3
    ''' <summary>
    ''' Shown as "Custom"; the displayed text comes from the Description, not the member name.
    ''' </summary>
    <System.ComponentModel.Description("Custom")> Ranges = 4
    <System.ComponentModel.Description("Pairing Position")> Pairing = 6
    <System.ComponentModel.Description("Decision Back (first place)")> DecisionBackOnFirst = 8
    <System.ComponentModel.Description("Best Base 18")> bestBase18 = 9
    total18 = 10
    c1 = 20

End Enum

''' <summary>
''' Which leaderboard(s) should be displayed for this round.
''' </summary>
''' <remarks></remarks>
Public Enum TPPScoringLeaderboard As System.Int32
    None = 0
    Gross = 1
    Net = 2
    OverallRank = 3
    Team = 4
    ShowAll = 5

End Enum

#End Region
