' Bundles stroke play options as public fields: handicap, score type, tie break, score method,
' statused players and projected cut settings; as a structure it copies on assignment.
Option Explicit On
Option Strict On
Imports GARMEREX.TPP.Scoring.PostProcess
' Structure for stroke play specific items
Public Structure TPPRealTimeStrokeScoringItems
    Public HandicapMethod As TPPHandicapMethod
    Public ScoreType As TPPScoreType
    Public TieBreakMethod As TPPTieBreakMethod
    Public ScoreMethod As TPPRealTimeScoreMethod
	Public IncludeStatusedPlayers As Boolean
	Public IncludeProjectedCut As Boolean
    Public ProjectedCutTeams As Boolean
    Public ProjectedCutCount As Integer
    Public ProjectedCutWithin As Integer
End Structure
