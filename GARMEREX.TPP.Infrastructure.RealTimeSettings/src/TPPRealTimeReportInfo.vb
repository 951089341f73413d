Option Explicit On
Option Strict On
' Structure for report settings
Public Structure TPPRealTimeReportInfo

    ''' <summary>
    ''' Being a Structure field, this is Nothing until it is assigned.
    ''' </summary>
    Public Filename As String

    ''' <summary>
    ''' Defaults to No, the zero member.
    ''' </summary>
    Public Include As TPPRealTimeHTMLInclude

End Structure
