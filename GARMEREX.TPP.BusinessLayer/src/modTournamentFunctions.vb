Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.ADO

' this module contains general tournament functions
Module modTournamentFunctions

#Region "Private Methods"


#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Passes nID into dbo.TournamentList and sorts the rows by Name. Any failure comes back
    ''' wrapped in TPPBusinessLayerException.
    ''' </summary>
    Public Function GetTournamentDataTable(Optional ByVal nID As Integer = 0) As DataTable

        Try
            Dim szSQL As String
            Dim dt As DataTable

            ' create the sql
            szSQL = "SELECT *  " & _
                    " FROM dbo.TournamentList(" & nID & ")" & _
                    " ORDER BY [Name]"

            ' get the tournament table
            dt = TPPDatabase.PopulateDataTable(szSQL)

            ' return the table
            Return dt

        Catch ex As Exception
            ' pass up the exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Fills objTournament from one TournamentList row. Nullable columns get defaults: fees and
    ''' ChicagoQuota 0, Section35Side None, ShotgunUseA True, Use18 False. Any conversion
    ''' failure is rethrown as TPPBusinessLayerException.
    ''' </summary>
    Public Sub LoadTournamentObject(ByVal objTournament As CTournament, ByVal dr As DataRow)

        ' Stays False when the column is absent or null, so rows without it load with handicap
        ' limits off.
        Dim bUseHandicapLimits As Boolean

        ' this method is used to populate a tournament object from a data table row
        Try

            ' check for the UseHandicapLimitCH column, which (for now) will not be there for older databases
            If dr.Table.Columns.Contains("UseHandicapLimitCH") Then
                If Not dr.IsNull("UseHandicapLimitCH") Then
                    bUseHandicapLimits = Convert.ToBoolean(dr("UseHandicapLimitCH"))
                End If
            End If

            ' populate the tournament object
            With objTournament
                ' Text columns go through ToString, so a null becomes an empty string.
                ' TournamentID, Gender, Section35 and both dates are converted directly, and a
                ' null in any of them throws. A gender code other than M, F or X loads as
                ' Male.
                .LoadValues(CInt(dr("TournamentID")), _
                            dr("Name").ToString, _
                            TranslateGender(CStr(dr("Gender"))), _
                            CType(dr("Section35"), TPPSection35), _
                            dr("Description").ToString, _
                            dr("TournamentHost").ToString, _
                            CDec(SQLServer.NullToValue(dr("EntryFeePro"), 0)), _
                            CDec(SQLServer.NullToValue(dr("EntryFeeAmateur"), 0)), _
                            CInt(SQLServer.NullToValue(dr("ChicagoQuota"), 0)), _
                            CInt(SQLServer.NullToValue(dr("Section35TournamentTeeID"), 0)), _
                            CType(SQLServer.NullToValue(dr("Section35Side"), TPPSide.Side18), TPPSide), _
                            CDate(dr("DateCreated")), _
                            CDate(dr("DateOpened")), _
                            CBool(SQLServer.NullToValue(dr("ShotgunUseA"), True)), _
                            CBool(SQLServer.NullToValue(dr("Use18"), False)), _
                            dr("Sponsor").ToString, _
                            bUseHandicapLimits)
            End With

        Catch ex As Exception
            ' pass up the exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Sub

#End Region

End Module
