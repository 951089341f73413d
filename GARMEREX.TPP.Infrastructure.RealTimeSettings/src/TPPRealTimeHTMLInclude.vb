' Three ways to include a report; No is 0, so an unset TPPRealTimeReportInfo.Include reads as No.
Option Explicit On
Option Strict On
#Region " TPPRealTimeHTMLInclude Enumerations "
Public Enum TPPRealTimeHTMLInclude
    <ComponentModel.Description("No")> No
    <ComponentModel.Description("Build/Push")> BuildPush
    <ComponentModel.Description("Build Only")> Build
End Enum
#End Region ' TPPRealTimeHTMLInclude Enumerations
