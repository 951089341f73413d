''' <summary>
''' Gives integer codes to report types: player lists, flights, pairings, match brackets, round
''' robins and scoring variants. The values are not in declaration order, and some numbers between
''' them are unused.
''' </summary>
Friend Enum TPPReportEngineRGConstants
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
    RoundRobinTeam = 26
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
End Enum
