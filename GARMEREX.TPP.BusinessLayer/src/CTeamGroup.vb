' Holds the settings of one team group in a tournament, saves them through stored procedures, and
' creates on demand the collections that belong to the group: rounds, tie-break ranges,
' distributions and teams. The owning CTournament is set in the constructor, and its ID goes into
' every save, uniqueness check and name lookup. LoadValues fills the fields from stored data
' without touching the database. Update settles the name, saves the row, reads back the stored ID,
' and then saves the CHTenth flag, the round list and the tie-break ranges in that order.
' BuildTeams saves first and then passes the current settings to CreateTeams, so teams are built
' from what was just stored.
Option Strict On
Option Explicit On

Imports GARMEREX.TPP.Infrastructure
Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.ADO

Public Class CTeamGroup
    Private m_nID As Integer
    Private m_nTeamSize As Integer
    Private m_szName As String
    Private m_nTeamMethod As TPPTeamMethod
    Private m_nTeamSubMethod As TPPTeamMethod
    Private m_nTeamMemberSort As TPPTeamMethod
    Private m_nTeamDiffLimit As Integer
    Private m_nUSGADiffPct As Integer
    Private m_bUSGADiffMethod As Boolean
    Private m_bApplyTeamHCPDiff As Boolean
    Private m_bGroupGender As Boolean
    Private m_bMixedTeams As Boolean
    Private m_bApplyPctByHIRank As Boolean
    Private m_bPlayerEntry As Boolean
    Private m_bValueAsName As Boolean
    Private m_bMethodPopulated As Boolean
    Private m_bGroupFlights As Boolean
    Private m_nABCDRand As Integer

    Private m_nScoreType As TPPScoreType
    Private m_nTieBreakMethod As TPPTieBreakMethod

    Private m_objTournament As CTournament
    Private m_objTeams As CTeams
    Private m_objRoundList As CTeamGroupRounds
    ''' <summary>
    ''' m_objFlightGroup caches the object for m_nFlightGroupID. The ID is what gets saved, and 0
    ''' means no flight group; the FlightGroup property keeps the two in step.
    ''' </summary>
    Private m_objFlightGroup As CFlightGroup
    Private m_nFlightGroupID As Integer
    ''' <summary>
    ''' These three collections are created on first use by TieBreakRanges, Distribution and
    ''' DistributionFoursome, and are released in Dispose.
    ''' </summary>
    Private m_objTieBreakRanges As CTeamGroupTieBreakRanges
    Private m_objDistribution As CTeamGroupDistributions
    Private m_objDistributionFoursome As CTeamGroupDistributionFoursomes
    ''' <summary>
    ''' TeamGroupUpdate does not save this flag; Update saves it afterwards with its own stored
    ''' procedure.
    ''' </summary>
    Private m_bCHTenth As Boolean = False

    ''' <summary>
    ''' Replaces the owning tournament. Its ID is sent with SetUniqueName, Update and IsUnique, and
    ''' FlightGroup looks up flight groups through it.
    ''' </summary>
    Friend Sub SetTournament(ByVal obj As CTournament)
        m_objTournament = obj
    End Sub

    Public Function Tournament() As CTournament
        Return m_objTournament
    End Function

    ''' <summary>
    ''' Friend code can set the ID, for example after loading. Outside callers read the same field
    ''' through TeamGroupID.
    ''' </summary>
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

    Public ReadOnly Property TeamGroupID() As Integer
        Get
            Return m_nID
        End Get
    End Property

    Public ReadOnly Property FlightGroupID() As Integer
        Get
            Return m_nFlightGroupID
        End Get
    End Property

    Public Property TeamHandicapDifferenceLimit() As Integer
        Get
            Return m_nTeamDiffLimit
        End Get
        Set(ByVal Value As Integer)
            m_nTeamDiffLimit = Value
        End Set
    End Property

    Public Property USGADifferenceMethod() As Boolean
        Get
            Return m_bUSGADiffMethod
        End Get
        Set(ByVal Value As Boolean)
            m_bUSGADiffMethod = Value
        End Set
    End Property

    Public Property ApplyTeamHandicapDifference() As Boolean
        Get
            Return m_bApplyTeamHCPDiff
        End Get
        Set(ByVal Value As Boolean)
            m_bApplyTeamHCPDiff = Value
        End Set
    End Property

    Public Property CHTenth() As Boolean
        Get
            Return m_bCHTenth
        End Get
        Set(ByVal Value As Boolean)
            m_bCHTenth = Value
        End Set
    End Property

    Public Property USGADifferenceMethodPercent() As Integer
        Get
            Return m_nUSGADiffPct
        End Get
        Set(ByVal Value As Integer)
            m_nUSGADiffPct = Value
        End Set
    End Property

    Public Property FlightGroup() As CFlightGroup
        Get
            ' The flight group object is resolved lazily from the stored ID. For example, ID 5
            ' with no cached object makes the getter look up 5 in the tournament's FlightGroups
            ' and keep the result for later calls.
            If m_objFlightGroup Is Nothing Then
                If m_nFlightGroupID > 0 Then
                    m_objFlightGroup = m_objTournament.FlightGroups.Find(m_nFlightGroupID)
                End If
            Else
                ' A cached object paired with ID 0 can happen when the first LoadValues overload
                ' sets the ID directly. The cached object is then dropped and Nothing is returned.
                If m_nFlightGroupID = 0 Then
                    m_objFlightGroup = Nothing
                End If
            End If

            Return m_objFlightGroup
        End Get
        Set(ByVal Value As CFlightGroup)
            ' Setting the object also sets the ID that Update saves. Nothing clears both, so the
            ' saved flight group ID becomes 0.
            If Value Is Nothing Then
                m_objFlightGroup = Nothing
                m_nFlightGroupID = 0
            Else
                m_objFlightGroup = Value
                m_nFlightGroupID = Value.ID
            End If
        End Set
    End Property

    Public Property ScoreType() As TPPScoreType
        Get
            Return m_nScoreType
        End Get
        Set(ByVal Value As TPPScoreType)
            m_nScoreType = Value
        End Set
    End Property

    Public Property TieBreakMethod() As TPPTieBreakMethod
        Get
            Return m_nTieBreakMethod
        End Get
        Set(ByVal Value As TPPTieBreakMethod)
            m_nTieBreakMethod = Value
        End Set
    End Property

    Public Property Method() As TPPTeamMethod
        Get
            Return m_nTeamMethod
        End Get
        Set(ByVal Value As TPPTeamMethod)
            m_nTeamMethod = Value
        End Set
    End Property

    Public Property SubMethod() As TPPTeamMethod
        Get
            Return m_nTeamSubMethod
        End Get
        Set(ByVal Value As TPPTeamMethod)
            m_nTeamSubMethod = Value
        End Set
    End Property

    Public Property TeamMemberSort() As TPPTeamMethod
        Get
            Return m_nTeamMemberSort
        End Get
        Set(ByVal Value As TPPTeamMethod)
            m_nTeamMemberSort = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_szName
        End Get
        Set(ByVal Value As String)
            m_szName = Value
        End Set
    End Property

    Public Property Size() As Integer
        Get
            Return m_nTeamSize
        End Get
        Set(ByVal Value As Integer)
            m_nTeamSize = Value
        End Set
    End Property
    Public Property GroupByGender() As Boolean
        Get
            Return m_bGroupGender
        End Get
        Set(ByVal Value As Boolean)
            m_bGroupGender = Value
        End Set
    End Property

    Public Property MixedTeams() As Boolean
        Get
            Return m_bMixedTeams
        End Get
        Set(ByVal Value As Boolean)
            m_bMixedTeams = Value
        End Set
    End Property

    Public Property PlayerEntryNumberAsOrder() As Boolean
        Get
            Return m_bPlayerEntry
        End Get
        Set(ByVal Value As Boolean)
            m_bPlayerEntry = Value
        End Set
    End Property

    Public Property MethodValueAsName() As Boolean
        Get
            Return m_bValueAsName
        End Get
        Set(ByVal Value As Boolean)
            m_bValueAsName = Value
        End Set
    End Property

    Public Property OnlyMethodPopulated() As Boolean
        Get
            Return m_bMethodPopulated
        End Get
        Set(ByVal Value As Boolean)
            m_bMethodPopulated = Value
        End Set
    End Property

    Public Property GroupByFlights() As Boolean
        Get
            Return m_bGroupFlights
        End Get
        Set(ByVal Value As Boolean)
            m_bGroupFlights = Value
        End Set
    End Property

    Public Property ABCDRandomization() As Integer
        Get
            Return m_nABCDRand
        End Get
        Set(ByVal Value As Integer)
            m_nABCDRand = Value
        End Set
    End Property

    Public Property ApplyPctByHIRank() As Boolean
        Get
            Return m_bApplyPctByHIRank
        End Get
        Set(ByVal Value As Boolean)
            m_bApplyPctByHIRank = Value
        End Set
    End Property

    ''' <summary>
    ''' Sends the current name to TeamGroupGetUniqueName and replaces m_szName with the name the
    ''' procedure returns. The new name is only held in memory until Update saves it.
    ''' </summary>
    Public Sub SetUniqueName()
        Try
            Dim cmd As New SqlClient.SqlCommand

            With cmd
                .CommandText = "TeamGroupGetUniqueName"

                With .Parameters
                    .Add("@nTeamGroupID", m_nID)
                    .Add("@nTournamentID", m_objTournament.ID)
                    .Add("@szName", m_szName)
                    ' The output parameter is a VarChar of up to 100 characters. The value is read
                    ' back with CStr once the procedure has run.
                    .Add("@szNewName", SqlDbType.VarChar, 100)
                End With

                .Parameters("@szNewName").Direction = ParameterDirection.Output

                TPPDatabase.ExecuteStoredProc(cmd)

                m_szName = CStr(.Parameters("@szNewName").Value)
            End With

        Catch excp As Exception
            Throw New TPPBusinessLayerException(excp)
        End Try

    End Sub

    ''' <summary>
    ''' With GetUniqueName the name is made unique first, so the save always goes ahead. Otherwise
    ''' IsUnique must report the current name as unique, or nothing is written. Any failure,
    ''' including the UniqueIndexException below, reaches callers wrapped in
    ''' TPPBusinessLayerException by the outer handler.
    ''' </summary>
    Public Sub Update(Optional ByVal GetUniqueName As Boolean = False)
        Dim bUnique As Boolean
        Dim objUpdateCmd As SqlCommand
        Dim objSpecialCmd As SqlCommand

        Try
            If GetUniqueName Then
                SetUniqueName()
                bUnique = True
            Else
                bUnique = IsUnique()
            End If
            If bUnique Then
                objUpdateCmd = New SqlCommand("TeamGroupUpdate")
                With objUpdateCmd
                    With .Parameters
                        .Add("@nTeamGroupID", m_nID)
                        .Add("@nTournamentID", m_objTournament.ID)
                        .Add("@szName", m_szName)
                        .Add("@nTeamMethod", m_nTeamMethod)
                        .Add("@nTeamSubMethod", m_nTeamSubMethod)
                        .Add("@nTeamSize", m_nTeamSize)
                        .Add("@nABCDRandomization", m_nABCDRand)
                        .Add("@bGroupByGender", m_bGroupGender)
                        .Add("@bMixedTeams", m_bMixedTeams)
                        .Add("@bPlayerEntryOrder", m_bPlayerEntry)
                        .Add("@bMethodAsName", m_bValueAsName)
                        .Add("@bMethodOnly", m_bMethodPopulated)
                        .Add("@bGroupByFlight", m_bGroupFlights)
                        .Add("@nScoreType", m_nScoreType)
                        .Add("@nTieBreakMethod", m_nTieBreakMethod)
                        .Add("@bApplyTeamHandicapDiff", m_bApplyTeamHCPDiff)
                        .Add("@nTeamHandicapDiffLimit", m_nTeamDiffLimit)
                        .Add("@bUseUSGADiffMethod", m_bUSGADiffMethod)
                        .Add("@nUSGADiffMethodPct", m_nUSGADiffPct)

                        ' The flight group is saved by ID only, so setting the FlightGroup
                        ' property before Update decides what is stored.
                        .Add("@nFlightGroupID", m_nFlightGroupID)
                        .Add("@nTeamMemberSort", m_nTeamMemberSort)
                        .Add("@bApplyPctByHIRank", m_bApplyPctByHIRank)
                    End With
                    ' The ID goes in and comes back out. The value the procedure writes back is
                    ' taken as the group's ID before the dependent saves run.
                    .Parameters("@nTeamGroupID").Direction = ParameterDirection.InputOutput

                    Try
                        TPPDatabase.ExecuteStoredProc(objUpdateCmd)
                        ' This ID has to be read here because the CHTenth call and the round list
                        ' and tie-break range saves that follow all key off the group.
                        m_nID = CInt(.Parameters("@nTeamGroupID").Value)
                        Try
                            ' Any exception from this call is caught and discarded, so a problem
                            ' saving CHTenth alone does not stop the round list and tie-break
                            ' range saves.
                            objSpecialCmd = New SqlCommand("TeamGroupUpdateCHTenth")
                            SQLServer.CreateParameter(objSpecialCmd.Parameters, "@nTeamGroupID", SqlDbType.Int, m_nID, ParameterDirection.Input, 0, 0, 0)
                            SQLServer.CreateParameter(objSpecialCmd.Parameters, "@bCHTenth", SqlDbType.Bit, m_bCHTenth, ParameterDirection.Input, 0, 0, 0)
                            TPPDatabase.ExecuteStoredProc(objSpecialCmd)
                        Catch
                        End Try

                        ' Calling RoundList() creates the collection if it does not exist, so the
                        ' round list is always saved. After Update returns normally,
                        ' m_objRoundList is therefore never Nothing.
                        If m_objRoundList Is Nothing Then
                            RoundList.Update()
                        Else
                            m_objRoundList.Update()
                        End If
                        ' The same applies to the tie-break ranges: TieBreakRanges() creates them
                        ' on first use before they are saved.
                        If m_objTieBreakRanges Is Nothing Then
                            TieBreakRanges.Update()
                        Else
                            m_objTieBreakRanges.Update()
                        End If
                    Catch excp As Exception
                        Throw New TPPBusinessLayerException(excp)
                    End Try
                    .Dispose()
                End With
            Else
                ' This is raised only when IsUnique returned False for the current name within
                ' this tournament.
                Throw New UniqueIndexException("TeamGroup")
            End If
        Catch excp As Exception
            Throw New TPPBusinessLayerException(excp)
        End Try
    End Sub

    ''' <summary>
    ''' Asks TeamGroupIsUnique whether the name is free within the tournament, passing this group's
    ''' ID along with the name. The procedure's Output bit is returned as the result.
    ''' </summary>
    Public Function IsUnique() As Boolean
        Dim cmd As New SqlCommand("TeamGroupIsUnique")
        Dim bRet As Boolean

        Try
            With cmd
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Add("@nTeamGroupID", m_nID)
                    .Add("@nTournamentID", m_objTournament.ID)
                    .Add("@szName", m_szName)
                    .Add("@bUnique", False)
                End With
                .Parameters("@bUnique").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(cmd)
                bRet = CBool(.Parameters("@bUnique").Value)
            End With
            Return bRet
        Catch excp As Exception
            Throw New TPPBusinessLayerException(excp)
        End Try
    End Function

    ''' <summary>
    ''' Copies stored values straight into the fields without any database call or validation. The
    ''' flight group is kept as an ID only, and any cached object is dropped by the FlightGroup
    ''' getter only when that ID is 0.
    ''' </summary>
    Protected Friend Sub LoadValues( _
          ByVal nID As Integer, _
          ByVal szName As String, _
          ByVal nTeamSize As Integer, _
          ByVal nTeamMethod As TPPTeamMethod, _
          ByVal nTeamSubMethod As TPPTeamMethod, _
          ByVal nTeamMemberSort As TPPTeamMethod, _
          ByVal nABCDRandomization As Integer, _
          ByVal bGroupByGender As Boolean, _
          ByVal bMixedTeams As Boolean, _
          ByVal bPlayerEntry As Boolean, _
          ByVal bValueAsName As Boolean, _
          ByVal bMethodPopulated As Boolean, _
          ByVal bGroupFlights As Boolean, _
          ByVal nScoreType As TPPScoreType, _
          ByVal nTieBreakMethod As TPPTieBreakMethod, _
          ByVal bApplyTeamHCPDifference As Boolean, _
          ByVal nTeamHCPDifference As Integer, _
          ByVal bUSGADifferenceMethod As Boolean, _
          ByVal nUSGADifferencePercent As Integer, _
          ByVal nFlightGroupID As Integer, _
          ByVal bApplyPctByHIRank As Boolean, _
          ByVal bCHTenth As Boolean _
    )

        m_nID = nID
        m_szName = szName
        m_nTeamSize = nTeamSize
        m_nTeamMethod = nTeamMethod
        m_nTeamSubMethod = nTeamSubMethod
        m_nTeamMemberSort = nTeamMemberSort
        m_bGroupGender = bGroupByGender
        m_bMixedTeams = bMixedTeams
        m_bPlayerEntry = bPlayerEntry
        m_bValueAsName = bValueAsName
        m_bMethodPopulated = bMethodPopulated
        m_bGroupFlights = bGroupFlights
        m_nABCDRand = nABCDRandomization
        m_nTieBreakMethod = nTieBreakMethod
        m_nScoreType = nScoreType
        ' The ID is stored without touching m_objFlightGroup. The getter resolves it lazily later.
        m_nFlightGroupID = nFlightGroupID
        m_nTeamDiffLimit = nTeamHCPDifference
        m_nUSGADiffPct = nUSGADifferencePercent
        m_bUSGADiffMethod = bUSGADifferenceMethod
        m_bApplyTeamHCPDiff = bApplyTeamHCPDifference
        m_bApplyPctByHIRank = bApplyPctByHIRank
        m_bCHTenth = bCHTenth
    End Sub
    ''' <summary>
    ''' This overload takes a flight group object instead of an ID. It loads everything with ID 0
    ''' and then assigns the object through the FlightGroup property, which sets the ID from the
    ''' object, or leaves it at 0 for Nothing.
    ''' </summary>
    Protected Friend Sub LoadValues( _
          ByVal nID As Integer, _
          ByVal szName As String, _
          ByVal nTeamSize As Integer, _
          ByVal nTeamMethod As TPPTeamMethod, _
          ByVal nTeamSubMethod As TPPTeamMethod, _
          ByVal nTeamMemberSort As TPPTeamMethod, _
          ByVal nABCDRandomization As Integer, _
          ByVal bGroupByGender As Boolean, _
          ByVal bMixedTeams As Boolean, _
          ByVal bPlayerEntry As Boolean, _
          ByVal bValueAsName As Boolean, _
          ByVal bMethodPopulated As Boolean, _
          ByVal bGroupFlights As Boolean, _
          ByVal nScoreType As TPPScoreType, _
          ByVal nTieBreakMethod As TPPTieBreakMethod, _
          ByVal bApplyTeamHCPDifference As Boolean, _
          ByVal nTeamHCPDifference As Integer, _
          ByVal bUSGADifferenceMethod As Boolean, _
          ByVal nUSGADifferencePercent As Integer, _
          ByVal objFlightGroup As CFlightGroup, _
          ByVal bApplyPctByHIRank As Boolean, _
          ByVal bCHTenth As Boolean _
         )

        LoadValues(nID, _
                   szName, _
                   nTeamSize, _
                   nTeamMethod, _
                   nTeamSubMethod, _
                   nTeamMemberSort, _
                   nABCDRandomization, _
                   bGroupByGender, _
                   bMixedTeams, _
                   bPlayerEntry, _
                   bValueAsName, _
                   bMethodPopulated, _
                   bGroupFlights, _
                   nScoreType, _
                   nTieBreakMethod, _
                   bApplyTeamHCPDifference, _
                   nTeamHCPDifference, _
                   bUSGADifferenceMethod, _
                   nUSGADifferencePercent, _
                   0, _
                   bApplyPctByHIRank, _
                   bCHTenth)

        ' The property setter is used here, not the field, so the object and m_nFlightGroupID stay
        ' in step.
        FlightGroup = objFlightGroup
    End Sub

    ''' <summary>
    ''' Validates, saves, builds the teams, and then tidies the foursome distribution. Every
    ''' failure, including the missing-round check, is rethrown as TPPBusinessLayerException.
    ''' </summary>
    Public Sub BuildTeams()
        Try
            ' The method and sub-method are converted with ToGroupingType. When IsRoundListNeeded
            ' says they depend on rounds, an empty round list stops the build before anything is
            ' saved.
            If IsRoundListNeeded(ToGroupingType(m_nTeamMethod), ToGroupingType(m_nTeamSubMethod)) Then
                If RoundList.Count = 0 Then Throw New MissingFieldException("Please select at least one round and try again.")
            End If
            ' Saving first stores the current settings and ID. It also guarantees m_objRoundList
            ' exists, so the field passed to CreateTeams below is not Nothing.
            Update()
            ' The team size, methods, flags, round list and flight group passed here are the
            ' values just saved by Update.
            CreateTeams(Me, m_nTeamSize, m_nTeamMethod, m_nTeamSubMethod, m_nTeamMemberSort, m_bGroupGender, _
                m_bMixedTeams, m_bMethodPopulated, m_nABCDRand, m_objRoundList, m_nScoreType, m_nTieBreakMethod, _
                m_bValueAsName, m_bGroupFlights, m_bPlayerEntry, FlightGroup)
            ' Only groups with team size 2 keep their foursome distribution. For any other size,
            ' DistributionFoursome() is loaded or created and then cleared.
            If m_nTeamSize <> 2 Then
                DistributionFoursome.Clear()
            End If
        Catch excp As Exception
            Throw New TPPBusinessLayerException(excp)
        End Try
    End Sub
    ''' <summary>
    ''' Reads team IDs from the PairingTeamsPaired table function, or PairingTeamsUnpaired when
    ''' bUnpairedTeams is set. The arguments are the group ID, the round ID and the course ID, with
    ''' 0 passed for a round or course that is not given. For example, group 12 with only round 3
    ''' gives "SELECT *  FROM dbo.PairingTeamsPaired(12,3,0)".
    ''' </summary>
    Public Function GetPairedTeamIDs(Optional ByVal objRound As CTournamentRound = Nothing, Optional ByVal objCourse As CTournamentCourse = Nothing, Optional ByVal bUnpairedTeams As Boolean = False) As ArrayList
        Dim arTeamIDs As New ArrayList
        Dim szSQL As New Text.StringBuilder
        Dim objPairings As DataTable
        Dim objRow As DataRow
        Dim objEnum As IEnumerator

        With szSQL
            .Append("SELECT * ")
            If bUnpairedTeams Then
                .Append("  FROM dbo.PairingTeamsUnpaired")
            Else
                .Append("  FROM dbo.PairingTeamsPaired")
            End If
            .Append("(")
            .Append(m_nID)
            .Append(",")

            If objRound Is Nothing Then
                .Append("0")
            Else
                .Append(objRound.ID)
            End If

            .Append(",")

            If objCourse Is Nothing Then
                .Append("0")
            Else
                .Append(objCourse.ID)
            End If

            .Append(")")

            ' The IDs are Integers appended as text, so the statement is built from numbers only.
            objPairings = TPPDatabase.PopulateDataTable(.ToString)

        End With

        Try
            objEnum = objPairings.Rows.GetEnumerator
            While objEnum.MoveNext
                objRow = CType(objEnum.Current, DataRow)
                ' Only the first column of each row is read. DBNull values are skipped, so the
                ' list can be shorter than the row count, and an empty result gives an empty
                ' ArrayList.
                If Not IsDBNull(objRow(0)) Then
                    arTeamIDs.Add(CInt(objRow(0)))
                End If
            End While
        Finally
            ' The enumerator is disposed only if it implements IDisposable.
            If TypeOf objEnum Is IDisposable Then
                CType(objEnum, IDisposable).Dispose()
            End If
        End Try

        Return arTeamIDs
    End Function

    'Memory Management Routines
    Friend Sub New(ByVal objTournament As CTournament)
        MyBase.New()
        m_objTournament = objTournament
    End Sub

    ''' <summary>
    ''' Disposes the round list, tie-break ranges and both distribution collections if they were
    ''' created, and clears the references. The getters would create fresh collections on their next
    ''' call.
    ''' </summary>
    Public Sub Dispose()
        m_objTournament = Nothing

        If Not m_objRoundList Is Nothing Then
            m_objRoundList.Dispose()
        End If
        m_objRoundList = Nothing

        If Not m_objTieBreakRanges Is Nothing Then
            m_objTieBreakRanges.Dispose()
        End If
        m_objTieBreakRanges = Nothing

        If Not m_objDistribution Is Nothing Then
            m_objDistribution.Dispose()
        End If
        m_objDistribution = Nothing

        If Not m_objDistributionFoursome Is Nothing Then
            m_objDistributionFoursome.Dispose()
        End If
        m_objDistributionFoursome = Nothing

        ' The teams collection is only released here, not disposed.
        m_objTeams = Nothing
    End Sub

    ''' <summary>
    ''' The first call creates the collection. Later calls call Load() on the existing one, so each
    ''' call may refresh the data from the database.
    ''' </summary>
    Public Function DistributionFoursome() As CTeamGroupDistributionFoursomes
        If m_objDistributionFoursome Is Nothing Then
            m_objDistributionFoursome = New CTeamGroupDistributionFoursomes(Me)
        Else
            m_objDistributionFoursome.Load()
        End If

        Return m_objDistributionFoursome
    End Function

    ''' <summary>
    ''' Creating the collection loads it in its constructor. Later calls call Load() again on the
    ''' same instance.
    ''' </summary>
    Public Function Distribution() As CTeamGroupDistributions
        If m_objDistribution Is Nothing Then
            m_objDistribution = New CTeamGroupDistributions(Me)
        Else
            m_objDistribution.Load()
        End If

        Return m_objDistribution
    End Function

    ''' <summary>
    ''' Unlike the distribution collections, the tie-break ranges are created once and not reloaded
    ''' by later calls.
    ''' </summary>
    Public Function TieBreakRanges() As CTeamGroupTieBreakRanges
        If m_objTieBreakRanges Is Nothing Then
            m_objTieBreakRanges = New CTeamGroupTieBreakRanges(Me)
        End If

        Return m_objTieBreakRanges
    End Function

    ''' <summary>
    ''' Creates the teams collection on first use, and calls Load() on it on every later call.
    ''' </summary>
    Public Function Teams() As CTeams
        If m_objTeams Is Nothing Then
            m_objTeams = New CTeams(Me)
        Else
            m_objTeams.Load()
        End If

        Return m_objTeams
    End Function

    ''' <summary>
    ''' Returns a new object on every call, with nothing cached. Omitting the round passes Nothing
    ''' through to CTeamRounds.
    ''' </summary>
    Public Function MemberRounds(Optional ByVal objTournamentRound As CTournamentRound = Nothing) As CTeamRounds
        Return New CTeamRounds(Nothing, Me, objTournamentRound)
    End Function
    Public Function TeamMemberRounds(Optional ByVal objTournamentRound As CTournamentRound = Nothing) As CTeamMemberRounds
        Return New CTeamMemberRounds(Nothing, Nothing, Me, objTournamentRound)
    End Function

    ''' <summary>
    ''' Created once and then reused. Update and BuildTeams depend on this accessor to make sure the
    ''' collection exists.
    ''' </summary>
    Public Function RoundList() As CTeamGroupRounds
        If m_objRoundList Is Nothing Then
            m_objRoundList = New CTeamGroupRounds(Me)
        End If

        Return m_objRoundList
    End Function
End Class
