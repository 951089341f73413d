' Holds a flight group's settings for a tournament and saves them, along with its round list and
' tie-break ranges, through stored procedures. Update either gets a unique name or checks the
' current one, then saves the group, reads back its ID and saves the child lists. BuildFlights
' checks the rounds and per-flight setups, saves the group and setups, and hands every setting to
' CreateFlights. The group creates its child collections on first use, owns them, and Dispose
' releases them.
Option Strict On
Option Explicit On
Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure
Public Class CFlightGroup

    Private m_nID As Integer
    Private m_nSize As Integer
    Private m_szName As String
    Private m_nFlightMethod As TPPFlightMethod
    Private m_nScoreType As TPPScoreType
    Private m_nTieBreakMethod As TPPTieBreakMethod
    Private m_bPlayers As Boolean
    Private m_bGroupByGender As Boolean
    Private m_bExempt As Boolean

    Private m_nFlightSizeMethod As TPPFlightSizeMethod
    ''' <summary>
    ''' Supplies the tournament ID for SetUniqueName, IsUnique and Update; those fail, wrapped, if
    ''' it is Nothing.
    ''' </summary>
    Private m_objTournament As CTournament
    ''' <summary>
    ''' Built on the first Flights call and reloaded on later ones.
    ''' </summary>
    Private m_objFlights As CFlights
    ''' <summary>
    ''' Created by RoundList on first use; every successful Update saves it and creates it if
    ''' needed.
    ''' </summary>
    Private m_objRoundList As CFlightGroupRounds
    Private m_objTeamGroup As CTeamGroup
    ''' <summary>
    ''' Created by TieBreakRanges on first use and saved by every successful Update.
    ''' </summary>
    Private m_objTieBreakRanges As CFlightGroupTieBreakRanges

    Friend Sub SetTournament(ByVal obj As CTournament)
        m_objTournament = obj
    End Sub

    Public Function Tournament() As CTournament
        Return m_objTournament
    End Function

#Region "Properties"
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

    Public ReadOnly Property FlightGroupID() As Integer
        Get
            Return m_nID
        End Get
    End Property

    Public Property Method() As TPPFlightMethod
        Get
            Return m_nFlightMethod
        End Get
        Set(ByVal Value As TPPFlightMethod)
            m_nFlightMethod = Value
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
            Return m_nSize
        End Get
        Set(ByVal Value As Integer)
            m_nSize = Value
        End Set
    End Property

    Public Property FlightSizeMethod() As TPPFlightSizeMethod
        Get
            Return m_nFlightSizeMethod
        End Get
        Set(ByVal Value As TPPFlightSizeMethod)
            m_nFlightSizeMethod = Value
        End Set
    End Property

    Public Property Players() As Boolean
        Get
            Return m_bPlayers
        End Get
        Set(ByVal bPlayers As Boolean)
            m_bPlayers = bPlayers
        End Set
    End Property

    Public Property Exempt() As Boolean
        Get
            Return m_bExempt
        End Get
        Set(ByVal value As Boolean)
            m_bExempt = value
        End Set
    End Property

    Public Property TeamGroup() As CTeamGroup
        Get
            Return m_objTeamGroup
        End Get
        Set(ByVal objTeamGroup As CTeamGroup)
            m_objTeamGroup = objTeamGroup
        End Set
    End Property

    Public Property ScoreType() As TPPScoreType
        Get
            Return m_nScoreType
        End Get
        Set(ByVal nScoreType As TPPScoreType)
            m_nScoreType = nScoreType
        End Set
    End Property

    Public Property TieBreakMethod() As TPPTieBreakMethod
        Get
            Return m_nTieBreakMethod
        End Get
        Set(ByVal nTieBreakMethod As TPPTieBreakMethod)
            m_nTieBreakMethod = nTieBreakMethod
        End Set
    End Property

    Public Property GroupByGender() As Boolean
        Get
            Return m_bGroupByGender
        End Get
        Set(ByVal bGroupByGender As Boolean)
            m_bGroupByGender = bGroupByGender
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Replaces the name with the one FlightGroupGetUniqueName returns for this group ID and
    ''' tournament ID; the declared size caps it at 100 characters.
    ''' </summary>
    Public Sub SetUniqueName()
        Try
            Dim objSQLCommand As New SqlCommand
            With objSQLCommand
                .CommandText = "FlightGroupGetUniqueName"
                With .Parameters
                    .Add("@nFlightGroupID", m_nID)
                    .Add("@nTournamentID", m_objTournament.ID)
                    .Add("@szName", m_szName)
                    .Add("@szNewName", SqlDbType.VarChar, 100)
                End With
                .Parameters("@szNewName").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(objSQLCommand)
                m_szName = CStr(.Parameters("@szNewName").Value)
            End With

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' A name clash found by IsUnique raises UniqueIndexException, which reaches the caller wrapped
    ''' in TPPBusinessLayerException.
    ''' </summary>
    Public Sub Update(Optional ByVal GetUniqueName As Boolean = False)
        Try
            Dim bUpdateOK As Boolean
            If GetUniqueName Then
                SetUniqueName()
                bUpdateOK = True
            Else
                bUpdateOK = IsUnique()
            End If
            If bUpdateOK Then
                Dim objSQLCommand As New SqlCommand("FlightGroupUpdate")
                With objSQLCommand
                    .Parameters.Add("@nFlightGroupID", m_nID)
                    .Parameters.Add("@nTournamentID", m_objTournament.ID)
                    .Parameters.Add("@szName", m_szName)
                    .Parameters.Add("@nFlightMethod", m_nFlightMethod)
                    .Parameters.Add("@nFlightSize", m_nSize)
                    .Parameters.Add("@nFlightSizeMethod", m_nFlightSizeMethod)
                    .Parameters.Add("@bPlayers", m_bPlayers)
                    .Parameters.Add("@nTeamGroupID", SqlDbType.Int)
                    ' A group with no team group is saved with team group ID 0.
                    If TeamGroup Is Nothing Then
                        objSQLCommand.Parameters("@nTeamGroupID").Value = 0
                    Else
                        objSQLCommand.Parameters("@nTeamGroupID").Value = m_objTeamGroup.ID
                    End If
                    .Parameters.Add("@nScoreType", m_nScoreType)
                    .Parameters.Add("@nTieBreakMethod", m_nTieBreakMethod)
                    .Parameters.Add("@bGroupByGender", m_bGroupByGender)
                    .Parameters.Add("@bExempt", m_bExempt)
                    ' Only the group ID comes back, so every other field keeps its in-memory value
                    ' after saving.
                    .Parameters("@nFlightGroupID").Direction = ParameterDirection.InputOutput
                End With
                Try
                    TPPDatabase.ExecuteStoredProc(objSQLCommand)
                    m_nID = CInt(objSQLCommand.Parameters("@nFlightGroupID").Value)

                    ' Runs only after m_nID holds the returned ID. Both branches save the same
                    ' list, because RoundList creates and caches it when it is missing; the same
                    ' holds for the tie-break ranges below.
                    If m_objRoundList Is Nothing Then
                        Me.RoundList().Update()
                    Else
                        m_objRoundList.Update()
                    End If

                    If m_objTieBreakRanges Is Nothing Then
                        Me.TieBreakRanges().Update()
                    Else
                        m_objTieBreakRanges.Update()
                    End If

                Catch ex As Exception
                    Throw New TPPBusinessLayerException(ex)
                End Try
                objSQLCommand.Dispose()
                objSQLCommand = Nothing
            Else
                Throw New UniqueIndexException("FlightGroup")
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    Public Function IsUnique() As Boolean
        Try
            Dim bUnique As Boolean
            Dim objSQLCommand As New SqlCommand("FlightGroupIsUnique")
            With objSQLCommand
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Add("@nFlightGroupID", m_nID)
                    .Add("@nTournamentID", m_objTournament.ID)
                    .Add("@szName", m_szName)
                    .Add("@bUnique", False)
                End With
                .Parameters("@bUnique").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(objSQLCommand)
                bUnique = CBool(.Parameters("@bUnique").Value)
            End With

            Return bUnique

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills every setting from supplied values. objTeamGroup defaults to Nothing, which Update
    ''' later saves as team group 0.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal szName As String, ByVal nFlightSize As Integer, ByVal nFlightMethod As TPPFlightMethod, ByVal nFlightSizeMethod As TPPFlightSizeMethod, ByVal bPlayers As Boolean, ByVal nScoreType As TPPScoreType, ByVal nTieBreakMethod As TPPTieBreakMethod, ByVal bGroupByGender As Boolean, ByVal bExempt As Boolean, Optional ByVal objTeamGroup As CTeamGroup = Nothing)
        m_nID = nID
        m_szName = szName
        m_nSize = nFlightSize
        m_nFlightMethod = nFlightMethod
        m_nFlightSizeMethod = nFlightSizeMethod
        m_bPlayers = bPlayers
        m_nScoreType = nScoreType
        m_nTieBreakMethod = nTieBreakMethod
        m_bGroupByGender = bGroupByGender
        m_objTeamGroup = objTeamGroup
        m_bExempt = bExempt
    End Sub

    ''' <summary>
    ''' Checks preconditions, saves the group, then creates its flights. With PerFlight sizing, the
    ''' size becomes the number of setups and the method becomes the first setup's method, so three
    ''' setups give m_nSize 3. A failed check throws MissingFieldException, which the handler wraps
    ''' like any other error.
    ''' </summary>
    Public Sub BuildFlights(Optional ByVal objFlightGroupFlightSetups As CFlightGroupFlightSetups = Nothing)
        Try
            ' When IsRoundListNeeded says the grouping type derived from the flight method needs
            ' rounds, at least one round must be selected.
            If IsRoundListNeeded(ToGroupingType(m_nFlightMethod), TPPGroupingTypes.HandicapIndex) = True Then
                If RoundList().Count = 0 Then
                    Throw New MissingFieldException("Please select at least one round and try again.")
                End If
            End If
            If m_nFlightSizeMethod = TPPFlightSizeMethod.PerFlight Then
                ' OrElse stops Count from being read on Nothing.
                If objFlightGroupFlightSetups Is Nothing OrElse objFlightGroupFlightSetups.Count = 0 Then
                    Throw New MissingFieldException("Please enter the setup for each flight and try again.")
                End If
                m_nSize = objFlightGroupFlightSetups.Count
                m_nFlightMethod = objFlightGroupFlightSetups.Item(0).Method
            End If
            ' Saved before the setups, so they are written under the group's current ID. This
            ' Update checks the name rather than generating one, so a duplicate name stops the
            ' build.
            Update()
            If m_nFlightSizeMethod = TPPFlightSizeMethod.PerFlight Then
                objFlightGroupFlightSetups.Update()
            Else
                ' For any other sizing, the stored setups are loaded and cleared, and
                ' CreateFlights gets Nothing for them.
                objFlightGroupFlightSetups = FlightSetups()
                objFlightGroupFlightSetups.Clear()
                objFlightGroupFlightSetups = Nothing
            End If
            ' Update has already created m_objRoundList through RoundList, so the round list
            ' passed here is not Nothing.
            CreateFlights(Me, m_objTeamGroup, m_nSize, m_nFlightMethod, m_objRoundList, m_nScoreType, m_nTieBreakMethod, m_nFlightSizeMethod, m_bGroupByGender, m_bExempt, objFlightGroupFlightSetups)
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

#Region "Constructor/Destructor"
    Friend Sub New(ByVal objTournament As CTournament)
        MyBase.New()
        m_objTournament = objTournament
    End Sub

    ''' <summary>
    ''' Disposes each child collection that was created and drops every reference. The tournament
    ''' and team group are released but not disposed.
    ''' </summary>
    Public Shadows Sub Dispose()
        m_objTournament = Nothing
        If Not m_objFlights Is Nothing Then
            m_objFlights.Dispose()
        End If
        m_objFlights = Nothing
        If Not m_objRoundList Is Nothing Then
            m_objRoundList.Dispose()
        End If
        m_objRoundList = Nothing
        m_objTeamGroup = Nothing
        If Not m_objTieBreakRanges Is Nothing Then
            m_objTieBreakRanges.Dispose()
        End If
        m_objTieBreakRanges = Nothing
    End Sub
#End Region

    Public Function TieBreakRanges() As CFlightGroupTieBreakRanges
        If m_objTieBreakRanges Is Nothing Then
            m_objTieBreakRanges = New CFlightGroupTieBreakRanges(Me)
        End If
        Return m_objTieBreakRanges

    End Function


    ''' <summary>
    ''' Returns the cached flight list and calls its Load again on every call after the first.
    ''' </summary>
    Public Function Flights() As CFlights
        If m_objFlights Is Nothing Then
            m_objFlights = New CFlights(Me)
        Else
            m_objFlights.Load()
        End If
        Return m_objFlights
    End Function

    Public Function RoundList() As CFlightGroupRounds
        If m_objRoundList Is Nothing Then
            m_objRoundList = New CFlightGroupRounds(Me)
        End If
        Return m_objRoundList

    End Function
    ''' <summary>
    ''' Unlike the other accessors, this builds a new collection on each call, and its constructor
    ''' loads the setups from the database.
    ''' </summary>
    Public Function FlightSetups() As CFlightGroupFlightSetups
        Return New CFlightGroupFlightSetups(Me)
    End Function
End Class
