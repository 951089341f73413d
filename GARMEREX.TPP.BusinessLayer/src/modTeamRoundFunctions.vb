' Reads team-round rows from the database and turns them into CTeamRound objects.
' GetTeamRoundDataTable builds a query over dbo.TournamentTeamRoundList and returns its rows.
' LoadTeamRoundObject copies one row's columns into a CTeamRound through its LoadValues.
' LoadSingleTeamRoundObject chains the two for one team and round. The row must carry every column
' LoadTeamRoundObject reads, or reading it fails.
Option Strict On
Option Explicit On

Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.TPP.Infrastructure

Friend Module modTeamRoundFunctions
    'Accepts the ID of all players, all players in a group of all players in a team and
    'a specified round
    Public Function GetTeamRoundDataTable(Optional ByVal nTeamID As Integer = 0, _
                                            Optional ByVal nTeamGroupID As Integer = 0, _
                                            Optional ByVal nRoundID As Integer = 0) _
                                            As DataTable

        'Construct the sql string
        Dim sb As New System.Text.StringBuilder
        With sb
            ' The key joins the two IDs with a colon, so team 12 in round 3 gives "12:3".
            .Append("SELECT *, cast(TeamID as varchar) + ':' + cast(TournamentRoundID as varchar) as TournamentTeamRoundKey")
            ' The SQL function takes team, round, group in that order, which differs from this
            ' method's parameter order. Keep the two in step if either changes.
            .Append("  FROM dbo.TournamentTeamRoundList(" & nTeamID & "," & nRoundID & "," & nTeamGroupID & ")")
            .Append("  ORDER BY [Round], TeamNumber, Name, TeamID")
        End With

        'Populate the datatable by executing the sql string
        Return TPPDatabase.PopulateDataTable(sb.ToString)
    End Function

    Public Sub LoadTeamRoundObject(ByVal objTR As CTeamRound, ByVal dr As DataRow)

        With objTR
            ' Null scores, handicaps and differential get sentinel values (gc_nNoScore, 999, 9999,
            ' gc_nNoIndex). The IDs, skins and cut flags and StatusID have no default and throw on
            ' null. Scheid defaults to 999D and is converted to Integer, so a fractional value is
            ' rounded.
            .LoadValues(CType(dr("TeamRoundID"), Integer), _
                        CType(dr("TeamID"), Integer), _
                        CType(dr("TournamentRoundID"), Integer), _
                        CType(SQLServer.NullToValue(dr("ReturnSequence"), 0), Integer), _
                        CType(SQLServer.NullToValue(dr("HandicapIndex"), gc_nNoIndex), Decimal), _
                        CType(SQLServer.NullToValue(dr("TotalDifferential"), 9999), Decimal), _
                        CType(SQLServer.NullToValue(dr("CourseHandicap"), 999), Decimal), _
                        CType(SQLServer.NullToValue(dr("GrossScore"), gc_nNoScore), Integer), _
                        CType(SQLServer.NullToValue(dr("GrossScoreFront9"), gc_nNoScore), Integer), _
                        CType(SQLServer.NullToValue(dr("GrossScoreBack9"), gc_nNoScore), Integer), _
                        CType(SQLServer.NullToValue(dr("NetScore"), gc_nNoScore), Integer), _
                        CType(SQLServer.NullToValue(dr("NetScoreFront9"), gc_nNoScore), Integer), _
                        CType(SQLServer.NullToValue(dr("NetScoreBack9"), gc_nNoScore), Integer), _
                        CType(dr("GrossSkins"), Boolean), _
                        CType(dr("NetSkins"), Boolean), _
                        CType(SQLServer.NullToValue(dr("Scheid"), 999D), Integer), _
                        CType(dr("Cut"), Boolean), _
                        CType(dr("StatusID"), TPPStatus))
        End With

    End Sub

    Public Function LoadSingleTeamRoundObject(ByVal nTeamID As Integer, ByVal nRoundID As Integer) As CTeamRound

        ' The group filter is left at 0, and only the first returned row is loaded.
        Dim dt As DataTable = GetTeamRoundDataTable(nTeamID, 0, nRoundID)

        ' With no rows the function falls through and returns Nothing, so callers must check for
        ' it.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Dim objTR As New CTeamRound
            LoadTeamRoundObject(objTR, dt.Rows(0))

            Return objTR
        End If

    End Function

End Module
