' Player name formats, each labelled by a Description attribute.
Option Explicit On
Option Strict On
#Region " TPPRealTimeHTMLPlayerName Enumerations "
Public Enum TPPRealTimeHTMLPlayerName
    <ComponentModel.Description("Name (Last, First)")> FullName = 0
    ''' <summary>
    ''' Values are explicit and out of declaration order; TPPRealTimeHTMLTeamDisplay copies them, so
    ''' renumbering here renumbers it too.
    ''' </summary>
    <ComponentModel.Description("Name (Last, First Initial)")> LastNameFirstInitial = 3
    <ComponentModel.Description("Last Name Only")> LastNameOnly = 2
    <ComponentModel.Description("Name (First, Last)")> ReverseName = 1
End Enum
#End Region ' TPPRealTimeHTMLPlayerName Enumerations
