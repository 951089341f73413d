' Picks the extra detail shown with a player: none, club, city, state, city and state, or team;
' None is 0, so an unset value shows none.
Option Explicit On
Option Strict On
#Region " TPPRealTimeHTMLPlayerDetail Enumerations "
Public Enum TPPRealTimeHTMLPlayerDetail
    <ComponentModel.Description("<None>")> None
    <ComponentModel.Description("Club Name")> Club
    <ComponentModel.Description("City")> AddressCity
    <ComponentModel.Description("State")> AddressState
    <ComponentModel.Description("City, State")> AddressCityState
    <ComponentModel.Description("Team Name")> Team
End Enum
#End Region ' TPPRealTimeHTMLPlayerDetail Enumerations
