' Enumerations for the tournament UI: wizard screen kinds and navigation direction, the column
' layout of a player list, import and export modes, report engine scoring selections and numeric
' report identifiers, and score entry and score group sort choices. System.ComponentModel is
' imported for the Description attributes on the last two enumerations, which hold readable text
' for members whose names are abbreviations or run-together words.
Imports GARMEREX.Utilities
Imports System.ComponentModel

#Region "Option Definitions"
#End Region

''' <summary>
''' None takes the value 0, so it is also the value of any variable of this type that has not been
''' assigned.
''' </summary>
Public Enum TournamentWizardForms
    None
    Tournament
    TournamentNet
    Stableford
End Enum

Public Enum TournamentWizardDirection
    NextScreen
    PreviousScreen
End Enum

''' <summary>
''' Members take implicit values 0 through 8 in declaration order, so inserting or reordering a
''' member shifts the value of every member after it.
''' </summary>
Public Enum GHINTPlayerFromMasterColumns
    PlayerID
    Name
    GARMEREXNumber
    LocalNumber
    EntryNumber
    Age
    TPPID
    Member
    Gender
End Enum

Public Enum ImportExportModes
    Import
    Export
    ImportFromWeb
End Enum

#Region "Report engine returns"
''' <summary>
''' Values run 0 to 6 in sequence and are not bit flags, so each combination is its own member
''' rather than an Or of Player, Team and ESC.
''' </summary>
Public Enum TPPReportEngineScoringType
    Player
    Team
    ESC
    PlayerOrTeam
    PlayerOrESC
    TeamOrESC
    All
End Enum

''' <summary>
''' Every member has an explicit, non-contiguous value; reordering members changes nothing, but
''' editing a value changes the number that member converts to.
''' </summary>
Public Enum TPPReportEngineRGConstants
    MasterPlayerList = 28
    TournamentPlayerList = 27
    FlightPlayer = 7
    FlightTeam = 8
    PairingOneRound = 10
    PairingMultipleRound = 13
    MatchPlayer = 17
    MatchPlayerTree = 42
    MatchTeam = 19
    MatchTeamTree = 43
    RoundRobinPlayer = 25
    RoundRobinPlayerScheduleGrid = 64
    RoundRobinPlayerStandings = 68
    RoundRobinTeam = 26
    RoundRobinTeamScheduleGrid = 65
    RoundRobinTeamStandings = 69
    ScoringPlayer = 15
    ScoringPlayerFlighted = 32
    ScoringPlayerMultiple = 30
    ScoringPlayerMultipleFlighted = 34
    ScoringTeam = 16
    ScoringTeamFlighted = 33
    ScoringTeamMultiple = 31
    ScoringTeamMultipleFlighted = 35
    ScoringPlayerSkins = 40
    ScoringTeamSkins = 41
    ScoringPlayerNewspaper = 44
    ScoringPlayerNewspaperFlighted = 45
    ScoringTeamNewspaper = 46
    ScoringTeamNewspaperFlighted = 47
    ScoringRinger = 62
    ScoringRingerFlighted = 63
    ScoreSheets = 70
    ScoreSheetsPlayer = 71
    ScoreSheetsPlayerFlighted = 72
    ScoreSheetsTeam = 73
    ScoreSheetsTeamFlighted = 74
    CartSignsOneRound = 39
    CartSignsMultipleRound = 75
    Tournament = 76
End Enum
#End Region


Public Enum ScoreEntryMethod
    <Description("Individual Total Scores")> PlayerTS
    <Description("Individual Front 9/ Back 9 Scores")> PlayerFB
    <Description("Individual Hole By Hole Scores")> PlayerHBH
    <Description("Team Total Scores")> TeamTS
    <Description("Team Front 9/ Back 9 Scores")> TeamFB
    <Description("Team Hole By Hole Scores")> TeamHBH
End Enum

''' <summary>
''' Alphabetical, Team and Flight carry no Description attribute, unlike the other members.
''' </summary>
Public Enum ScoreGroupSortOptions
    Alphabetical
    <Description("Entry Number")> EntryNumber
    <Description("Starting Time")> StartingTime
    Team
    Flight
    <Description("Team, Starting Time")> TeamStartingTime
    <Description("Flight, Starting Time")> FlightStartingTime
    <Description("Flight, Team, Starting Time")> FlightTeamStartingTime
End Enum
