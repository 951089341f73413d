Option Explicit On
Option Strict On
#Region " TPPRealTimeHTMLTeamDisplay Enumerations "
''' <summary>
''' Name members reuse the TPPRealTimeHTMLPlayerName numbers, so a value converts directly between
''' the two enums.
''' </summary>
Public Enum TPPRealTimeHTMLTeamDisplay
    ' For report's where players appear under Team (with or without names)
    <ComponentModel.Description("Team Name")> TeamName = 999
    ''' <summary>
    ''' An unset field is zero, which is FullName, not TeamName.
    ''' </summary>
    <ComponentModel.Description("Name (Last, First)")> FullName = TPPRealTimeHTMLPlayerName.FullName
    <ComponentModel.Description("Name (Last, First Initial)")> LastNameFirstInitial = TPPRealTimeHTMLPlayerName.LastNameFirstInitial
    <ComponentModel.Description("Last Name Only")> LastNameOnly = TPPRealTimeHTMLPlayerName.LastNameOnly
    <ComponentModel.Description("Name (First, Last)")> ReverseName = TPPRealTimeHTMLPlayerName.ReverseName
    ' Team displays saved by earlier versions, still read from their settings.
    TPPRealTimeHTMLShowTeamsWithoutHandicaps = 100
    TPPRealTimeHTMLShowTeamsWithFlightedHandicaps = 101
    TPPRealTimeHTMLShowTeamsWithLeagueHandicaps = 102
    TPPRealTimeHTMLShowTeamsWithSystemHandicaps = 103
End Enum
#End Region ' TPPRealTimeHTMLTeamDisplay Enumerations
