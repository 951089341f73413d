Option Strict On
Option Explicit On

Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.TPP.Infrastructure

Friend Module modPlayerFunctions

    ''' <summary>
    ''' nID goes straight into dbo.PlayerList. Any failure, including the query itself, is
    ''' rethrown wrapped in TPPBusinessLayerException.
    ''' </summary>
    Public Function GetPlayerDataTable(Optional ByVal nID As Integer = 0) As DataTable
        Try
            'Construct the sql string
            Dim strSQL As String = "SELECT * " & _
                                    "  FROM dbo.PlayerList(" & nID & ")" & _
                                    " ORDER BY LastName, FirstName, MiddleName, EntryNumber, PlayerID"

            'Populate the datatable by executing the sql string
            Return TPPDatabase.PopulateDataTable(strSQL)
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function

    Public Sub LoadPlayerObject(ByVal objPlayer As CPlayer, ByVal dr As DataRow)

        Try
            ' AddressID is read once into nAddressID because it is passed to LoadValues and
            ' also decides below whether an Address object is built. A null AddressID gives 0,
            ' so no Address object is built.
            With objPlayer

                'To test for nulls when passing data values into a value like Integer (i.e. from SQLServer)
                'you can define a class level variable prior to the call to the routine which will have it's
                'default value set to match the desired null value, and then in the parameter itself when you
                'do the test for nulls, you can return the pre-set value - Example:
                'View PlayerRound.vb, function LoadValues for details.
                Dim nAddressID As Integer

                'If the data row includes a Photo column, get an Object version of the Photo.
                Dim objTempPhoto As Object = Nothing
                ' The Photo column may be absent from the row. When it is missing or null,
                ' Nothing is passed on.
                If dr.Table.Columns.Contains("Photo") Then
                    If Not dr("Photo") Is DBNull.Value Then
                        objTempPhoto = dr("Photo")
                    End If
                End If

                'Set parameters for value setting routine
                nAddressID = CType(SQLServer.NullToValue(dr("AddressID"), 0), Integer)
                ' Columns read with ToString come through as empty strings when null.
                ' PlayerID, Gender, Member and Deleted have no null default, so their
                ' conversion throws if null.
                .LoadValues(CType(dr("PlayerID"), Integer), _
                            dr("Prefix").ToString, _
                            dr("FirstName").ToString, _
                            dr("MiddleName").ToString, _
                            dr("LastName").ToString, _
                            dr("Suffix").ToString, _
                            modTPPEngine.TranslateGender(CType(dr("Gender"), String)), _
                            CType(dr("Member"), Boolean), _
                            CType(SQLServer.NullToValue(dr("EntryNumber"), 0), Integer), _
                            CType(SQLServer.NullToValue(dr("GARMEREXNumber"), 0), Integer), _
                            CType(SQLServer.NullToValue(dr("LocalNumber"), 0), Integer), _
                            nAddressID, _
                            CType(SQLServer.NullToValue(dr("Birthdate"), #12/31/1899#), Date), _
                            CType(SQLServer.NullToValue(dr("Pro"), TPPPro._Parent), TPPPro), _
                            CType(SQLServer.NullToValue(dr("CaddieRequest"), TPPCaddieRequest.Walk), _
                                  TPPCaddieRequest), _
                            dr("NamePhonics").ToString, _
                            dr("ClubName").ToString, _
                            dr("LockerNumber").ToString, _
                            CType(SQLServer.NullToValue(dr("IGNAssociation"), 0), Integer), _
                            dr("IGNNumber").ToString, _
                            dr("Hometown").ToString, _
                            dr("School").ToString, _
                            dr("TeeTimePreference").ToString, _
                            dr("TeamPreference").ToString, _
                            dr("FlightPreference").ToString, _
                            dr("PairingPreference").ToString, _
                            objTempPhoto, _
                            dr("OptionalField1").ToString, _
                            dr("OptionalField2").ToString, _
                            dr("OptionalField3").ToString, _
                            dr("OptionalField4").ToString, _
                            CType(dr("Deleted"), Boolean))

                'If there is a valid AddressID, then get the rest of the address data out of the dr so we can
                'create an Address object and assign it to the Player's address property
                If nAddressID > 0 AndAlso dr.Table.Columns.Contains("Address") Then
                    'Load an Address object and a Player object
                    Dim objAddress As New CAddress(dr)
                    ' This is only set when AddressID is above 0 and the row carries an
                    ' Address column. Otherwise Address is not assigned here.
                    .Address = objAddress
                End If

            End With

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike GetPlayerDataTable, errors here are not wrapped and reach the caller as thrown.
    ''' </summary>
    Public Function GetPlayerRoundDataTable(Optional ByVal nTournamentID As Integer = 0, _
                                            Optional ByVal nTournamentRoundID As Integer = 0, _
                                            Optional ByVal nTournamentPlayerID As Integer = 0) _
                                            As DataTable

        'Construct the sql string
        Dim sb As New System.Text.StringBuilder
        With sb
            ' The key puts the round before the player, so round 3 and tournament player 57
            ' give "3:57". This is the reverse of the team key, which puts the team first.
            .Append("SELECT *, cast(TournamentRoundID as varchar) + ':' + cast(TournamentPlayerID as varchar) as TournamentPlayerRoundKey")
            ' Arguments go in tournament, round, player order, matching this method's
            ' parameters.
            .Append("  FROM dbo.TournamentPlayerRoundList(" & nTournamentID & "," & _
                                                            nTournamentRoundID & "," & _
                                                            nTournamentPlayerID & ") ORDER BY Round, TournamentPlayerID")
        End With

        'Populate the datatable by executing the sql string
        Return TPPDatabase.PopulateDataTable(sb.ToString)
    End Function

    Public Sub LoadPlayerRoundObject(ByVal objTPR As CTournamentPlayerRound, ByVal dr As DataRow)

        ' Assigning Nothing to a Boolean gives False, so the override stays off when the
        ' column is absent or null.
        Dim bCourseHandicapOverride As Boolean = Nothing
        Dim nCourseHandicapOverrideValue As Integer = 999

        'If the override data is actually in the datarow
        If dr.Table.Columns.Contains("CourseHandicapOverride") Then

            'If the CHO field is not null (it still may be False)
            If Not dr.IsNull("CourseHandicapOverride") Then
                bCourseHandicapOverride = CType(dr("CourseHandicapOverride"), Boolean)
            End If

            'If a valid courseHandicapOverride is present then set the value
            If bCourseHandicapOverride AndAlso Not dr.IsNull("CourseHandicapOverrideValue") Then
                nCourseHandicapOverrideValue = CType(dr("CourseHandicapOverrideValue"), Integer)
            End If

        End If

        With objTPR
            ' TournamentTeeID, Side, DatePlayed, the skins and cut flags and StatusID have no
            ' null default, so their conversion throws if null. A null TournamentTeeID36
            ' becomes 0, and null PostedToCALSAVIA and Verified become False. Null handicaps and
            ' Scheid become 999, and null scores and differential become 9999.
            .LoadValues(CType(dr("TournamentPlayerRoundID"), Integer), _
                        CType(dr("TournamentPlayerID"), Integer), _
                        CType(dr("TournamentRoundID"), Integer), _
                        CType(dr("TournamentTeeID"), Integer), _
                        CType(SQLServer.NullToValue(dr("TournamentTeeID36"), 0), Integer), _
                        CType(dr("Side"), TPPSide), _
                        CType(SQLServer.NullToValue(dr("ReturnSequence"), 0), Integer), _
                        bCourseHandicapOverride, _
                        nCourseHandicapOverrideValue, _
                        CType(SQLServer.NullToValue(dr("HandicapIndex"), gc_nNoIndex), Decimal), _
                        CType(SQLServer.NullToValue(dr("TotalDifferential"), 9999), Decimal), _
                        CType(SQLServer.NullToValue(dr("CourseHandicap"), 999), Integer), _
                        CType(SQLServer.NullToValue(dr("CourseHandicapRaw"), 999), Integer), _
                        CType(SQLServer.NullToValue(dr("ESCScore"), gc_nNoScore), Integer), _
                        CType(SQLServer.NullToValue(dr("GrossScore"), gc_nNoScore), Integer), _
                        CType(SQLServer.NullToValue(dr("GrossScoreFront9"), gc_nNoScore), Integer), _
                        CType(SQLServer.NullToValue(dr("GrossScoreBack9"), gc_nNoScore), Integer), _
                        CType(SQLServer.NullToValue(dr("NetScore"), gc_nNoScore), Integer), _
                        CType(SQLServer.NullToValue(dr("NetScoreFront9"), gc_nNoScore), Integer), _
                        CType(SQLServer.NullToValue(dr("NetScoreBack9"), gc_nNoScore), Integer), _
                        CType(dr("DatePlayed"), Date), _
                        dr("CaddieBib").ToString, _
                        CType(dr("GrossSkins"), Boolean), _
                        CType(dr("NetSkins"), Boolean), _
                        CType(SQLServer.NullToValue(dr("CaddieRequest"), TPPCaddieRequest.Walk), TPPCaddieRequest), _
                        CType(SQLServer.NullToValue(dr("Scheid"), 999), Decimal), _
                        CType(dr("Cut"), Boolean), _
                        CType(dr("StatusID"), TPPStatus), _
                        CType(SQLServer.NullToValue(dr("PostedToCALSAVIA"), False), Boolean), _
                        CType(SQLServer.NullToValue(dr("Verified"), False), Boolean))
        End With

    End Sub

    Public Function LoadSinglePlayerRoundObject(ByVal nRoundID As Integer, _
                                                ByVal nPlayerID As Integer) _
                                                As CTournamentPlayerRound

        Dim dt As DataTable = GetPlayerRoundDataTable(0, nRoundID, nPlayerID)

        ' With no rows no Return is reached and Nothing comes back. With several rows, the
        ' lowest Round, then the lowest TournamentPlayerID, wins.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Dim objTPR As New CTournamentPlayerRound
            LoadPlayerRoundObject(objTPR, dt.Rows(0))

            Return objTPR
        End If

    End Function

End Module
