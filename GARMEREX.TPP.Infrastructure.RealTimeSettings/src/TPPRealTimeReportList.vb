' Names every report the real-time settings cover: stylesheet display settings, player and team
' stroke play, match play, pairings, clubhouse scoring data and course statistics, each with a
' Description giving its display name.
Option Explicit On
Option Strict On
#Region " TPPRealTimeReportList Enumerations "
Public Enum TPPRealTimeReportList
    ''' <summary>
    ''' TPPRealTime is 0 and stands for the stylesheet settings, not a scoring report.
    ''' </summary>
    <ComponentModel.Description("HTML Display Settings (Stylesheet)")> TPPRealTime
    <ComponentModel.Description("Player Stroke Play Full Leaderboard")> Stroke
    <ComponentModel.Description("Player Stroke Play Alphabetic Scoring")> StrokeAlpha
    <ComponentModel.Description("Player Stroke Play Completed")> StrokeCompleted
    <ComponentModel.Description("Team Stroke Play Full Leaderboard")> StrokeTeam
    <ComponentModel.Description("Team Stroke Play Alphabetic Scoring")> StrokeAlphaTeam
    <ComponentModel.Description("Team Stroke Play Completed")> StrokeCompletedTeam
    <ComponentModel.Description("Match Play")> Match
    <ComponentModel.Description("Match Play Tree")> ReverseTree
    <ComponentModel.Description("Pairings")> Pairing
    <ComponentModel.Description("Pairings Alphabetic")> PairingAlpha
    ''' <summary>
    ''' Values follow declaration order, so inserting a member shifts every later value.
    ''' </summary>
    <ComponentModel.Description("Stroke Play Data for TPP Club House Scoring")> TPPClubhouseStrokeData
    <ComponentModel.Description("Match Play Data for TPP Club House Scoring")> TPPClubhouseMatchData
    <ComponentModel.Description("Course Statistics")> CourseStats
End Enum

#End Region ' TPPRealTimeReportList Enumerations
