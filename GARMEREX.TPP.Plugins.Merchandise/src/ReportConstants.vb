''' <summary>
''' Integer codes 49 to 52 distinguish player and team reports, each with a flighted variant.
''' </summary>
Public Enum ReportConstants As Integer
    Player = 49
    PlayerFlighted = 50
    Team = 51
    TeamFlighted = 52
End Enum
