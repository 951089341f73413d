' Holds a report section's foreground and background color pair, plus a plain set of report
' options. The pair serializes as foreground hex, a colon, then background hex, such as
' "ffffff:000000", and FromString reads that layout back. Both directions use the module's hex
' helpers, so the text carries no '#' and no alpha.
Option Strict On
Option Explicit On
Imports System
Imports GARMEREX.TPP.DataAccessObject

Public Structure TPPRealTimeSectionInfo
    Dim BackColor As System.Drawing.Color
    Dim ForeColor As System.Drawing.Color

    Public Overrides Function ToString() As String

        ToString = String.Format("{0}:{1}", HTMLColorToHex(ForeColor), HTMLColorToHex(BackColor))

    End Function

    Public Sub FromString(ByVal szString As String)

        ' Reads characters 0-5 and 7-12; the separator at index 6 is skipped without a check, and
        ' input shorter than 13 characters makes Substring throw.
        Me.ForeColor = HexToHTMLColor(szString.Substring(0, 6))
        Me.BackColor = HexToHTMLColor(szString.Substring(7, 6))

    End Sub

    Public Sub SetFromString(ByVal szForeColor As String, ByVal szBackColor As String)

        Me.ForeColor = HexToHTMLColor(szForeColor)
        Me.BackColor = HexToHTMLColor(szBackColor)

    End Sub
End Structure

Public Class TPPRealTimeReportOptions

    Public EndOfRound As TPPRealTimeHTMLEndOrRound
    Public PlayerDetail As TPPRealTimeHTMLPlayerDetail
    Public TeamPlayerDetail As TPPRealTimeHTMLPlayerDetail
    Public PlayerName As TPPRealTimeHTMLPlayerName
    Public PlayerTeamSort As TPPRealTimeHTMLPlayerTeam
    Public TeamDisplay As TPPRealTimeHTMLTeamDisplay
    Public Scorecards As TPPRealTimeHTMLScorecards
    Public RefreshRate As Integer
    Public SeparateCut As Boolean
    Public PlayersOnTeamReport As Boolean
    Public OnCourseCompleted As Boolean
    Public MatchTreeReportID As Integer

    Public ShowTeamTeeTime As Boolean

End Class
