' Passes a round ID, a flight group ID, a team group ID and an inactive flag to the
' ScoringTournamentPlayerList database function, and returns the rows that TPPDatabase fills into
' a DataTable.
Option Strict On
Option Explicit On 

Imports System.Text

Imports GARMEREX.TPP.Infrastructure

Public Class CPostScores

    'CONSTRUCTOR
    Public Sub New()

        'No init code yet.

    End Sub

    Public Function PlayerList(ByVal TournamentRoundID As Integer, _
        ByVal FlightGroupID As Integer, ByVal TeamGroupID As Integer, _
        ByVal bIncludeInactive As Boolean) As System.Data.DataTable

        Dim sqlString As New StringBuilder

        With sqlString
            .Append("SELECT *")
            .Append("  FROM ScoringTournamentPlayerList(")
            .Append(TournamentRoundID)
            .Append(",")
            .Append(FlightGroupID)
            .Append(",")
            .Append(TeamGroupID)
            .Append(",")
            ' The Boolean goes in as 1 or 0, so round 12, flight group 3 and team group 0 without
            ' inactive players gives ScoringTournamentPlayerList(12,3,0,0).
            If bIncludeInactive Then
                .Append("1")
            Else
                .Append("0")
            End If
            .Append(")")
        End With

        Return TPPDatabase.PopulateDataTable(sqlString.ToString(), 0)

    End Function

End Class
