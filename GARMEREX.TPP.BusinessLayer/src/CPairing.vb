' Holds one pairing's settings for a tournament round and course, saves them through stored
' procedures, and runs the pairing engine on them. Settings arrive through LoadValues (the
' ID-based overload looks up objects in the owning tournament and then delegates) or through the
' properties. Update checks uniqueness first, then saves the pairing row, then the flight,
' tie-break range and round collections. The child collections are created on first access with Me
' as owner and released by Dispose. BuildPairings validates, saves, refreshes and sorts the waves,
' hands everything to modGroupMembers.CreatePairings and then stamps the play date;
' CPairingWavesSort supplies the wave ordering.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' The owning tournament must be set, through a constructor or SetTournament, before the
''' TournamentRound or TournamentCourse setters or the ID-based LoadValues are used, because each of
''' them reads m_objTournament.
''' </summary>
Public Class CPairing

#Region " Private Members "

  Private m_nID As Integer
  Private m_nSize As Integer
  Private m_nPairingSubMethodDist As Integer
  Private m_nCollegeSize As Integer
  Private m_objTournamentRound As CTournamentRound
  Private m_objTournamentCourse As CTournamentCourse
  Private m_nPairingType As TPPPairingTypes
  Private m_nPairingMethod As TPPPairingMethod
  Private m_nPairingSubMethod As TPPPairingMethod
  Private m_dtPlay As Date
  Private m_nSort As TPPPairingSort
  ''' <summary>
  ''' Passed through unchanged to Update, GroupCount and CreatePairings; this class never parses it.
  ''' </summary>
  Private m_szCollegeDistribution As String
  Private m_bSmallOnTop As Boolean
  Private m_nFlightMethod As TPPPairingFlight
  Private m_nCollegeSeed As TPPPairingCollegeSeed
  Private m_nABCDRandomization As Integer
  Private m_nShotgunRotateValue As Integer

  Private m_nScoreType As TPPScoreType
  Private m_nTieBreakMethod As TPPTieBreakMethod
  ''' <summary>
  ''' Keeps AssignedOrder until LoadValues or the MatchTBD setter replaces it.
  ''' </summary>
  Private m_nMatchTBD As TPPPairingMatchTBD = TPPPairingMatchTBD.AssignedOrder

  ''' <summary>
  ''' Changing this through the FlightGroup property clears the flight collection, while SetFlights
  ''' and LoadValues assign it directly and leave the flights alone.
  ''' </summary>
  Private m_objFlightGroup As CFlightGroup
  Private m_objTeamGroup As CTeamGroup

  ''' <summary>
  ''' Round and course setters compare incoming objects against this tournament's ID.
  ''' </summary>
  Private m_objTournament As CTournament
  ''' <summary>
  ''' This and the collections below stay Nothing until their accessor functions create them on
  ''' first use.
  ''' </summary>
  Private m_objPairingWaves As CPairingWaves
  Private m_objRoundList As CPairingRounds
  Private m_objPairingFlights As CPairingFlights
  Private m_objTieBreakRanges As CPairingTieBreakRanges
  ''' <summary>
  ''' Filled on the first HoleNames call and reused on every later call.
  ''' </summary>
  Private m_objHoleNames As CCourseHoleNames

#End Region

#Region " Friend Methods "

  ''' <summary>
  ''' Replaces only the owner reference; a round, course or group already stored is kept.
  ''' </summary>
  Friend Sub SetTournament(ByVal obj As CTournament)

    m_objTournament = obj

  End Sub

  Public Function Tournament() As CTournament

    Return m_objTournament

  End Function

  Friend Property ID() As Integer
    Get

      Return m_nID

    End Get
    Set(ByVal Value As Integer)

      m_nID = Value

    End Set
  End Property

#End Region

#Region " Public Properties "

  ''' <summary>
  ''' Returns the same value as ID, but public callers can only read it, while the ID setter is
  ''' Friend.
  ''' </summary>
  Public ReadOnly Property PairingID() As Integer
    Get

      Return m_nID

    End Get
  End Property

  Public Property MatchTBD() As TPPPairingMatchTBD
    Get

      Return m_nMatchTBD

    End Get
    Set(ByVal value As TPPPairingMatchTBD)

      m_nMatchTBD = value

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

  Public Property FlightGroup() As CFlightGroup
    Get

      Return m_objFlightGroup

    End Get
    Set(ByVal Value As CFlightGroup)

      ' Groups are compared by ID, with Nothing counting as 0, so assigning another instance with
      ' the same ID changes nothing and keeps the current flights.
      Dim nNewID As Integer
      If Value Is Nothing Then
        nNewID = 0
      Else
        nNewID = Value.ID
      End If

      Dim nOldID As Integer
      If m_objFlightGroup Is Nothing Then
        nOldID = 0
      Else
        nOldID = m_objFlightGroup.ID
      End If

      ' Example: switching from group 3 to group 5 clears the flights, then stores group 5. Note
      ' that Flights creates an empty collection first if none exists.
      If nNewID <> nOldID Then

        '"Clear object", resets the collection plus is similar to using "Reset".
        Flights.ClearObject()
        m_objFlightGroup = Value

      End If

    End Set
  End Property

  Public Property TeamGroup() As CTeamGroup
    Get

      Return m_objTeamGroup

    End Get
    Set(ByVal Value As CTeamGroup)

      m_objTeamGroup = Value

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

  Public Property ABCDRandomization() As Integer
    Get

      Return m_nABCDRandomization

    End Get
    Set(ByVal Value As Integer)

      m_nABCDRandomization = Value

    End Set
  End Property

  Public Property SubMethodDistribution() As Integer
    Get

      Return m_nPairingSubMethodDist

    End Get
    Set(ByVal Value As Integer)

      m_nPairingSubMethodDist = Value

    End Set
  End Property

  Public Property CollegeSize() As Integer
    Get

      Return m_nCollegeSize

    End Get
    Set(ByVal Value As Integer)

      m_nCollegeSize = Value

    End Set
  End Property

  ''' <summary>
  ''' The setter keeps the previous round when it is given Nothing or a round from another
  ''' tournament, without raising an error.
  ''' </summary>
  Public Property TournamentRound() As CTournamentRound
    Get

      Return m_objTournamentRound

    End Get
    Set(ByVal Value As CTournamentRound)

      'Circular referenced objects.
      If Value Is Nothing OrElse Value.Tournament.ID <> m_objTournament.ID Then Exit Property

      m_objTournamentRound = Value

    End Set
  End Property

  ''' <summary>
  ''' Same rule as TournamentRound: Nothing or a course from another tournament leaves the stored
  ''' course unchanged.
  ''' </summary>
  Public Property TournamentCourse() As CTournamentCourse
    Get

      Return m_objTournamentCourse

    End Get
    Set(ByVal Value As CTournamentCourse)

      'Circular referenced objects.
      If Value Is Nothing OrElse Value.Tournament.ID <> m_objTournament.ID Then Exit Property

      m_objTournamentCourse = Value

    End Set
  End Property

  Public Property Type() As TPPPairingTypes
    Get

      Return m_nPairingType

    End Get
    Set(ByVal Value As TPPPairingTypes)

      m_nPairingType = Value

    End Set
  End Property

  Public Property Method() As TPPPairingMethod
    Get

      Return m_nPairingMethod

    End Get
    Set(ByVal Value As TPPPairingMethod)

      m_nPairingMethod = Value

    End Set
  End Property

  Public Property SubMethod() As TPPPairingMethod
    Get

      Return m_nPairingSubMethod

    End Get
    Set(ByVal Value As TPPPairingMethod)

      m_nPairingSubMethod = Value

    End Set
  End Property

  Public Property DatePlayed() As Date
    Get

      Return m_dtPlay

    End Get
    Set(ByVal Value As Date)

      m_dtPlay = Value

    End Set
  End Property

  Public Property Sort() As TPPPairingSort
    Get

      Return m_nSort

    End Get
    Set(ByVal Value As TPPPairingSort)

      m_nSort = Value

    End Set
  End Property

  Public Property SmallOnTop() As Boolean
    Get

      Return m_bSmallOnTop

    End Get
    Set(ByVal Value As Boolean)

      m_bSmallOnTop = Value

    End Set
  End Property

  Public Property CollegeDistribution() As String
    Get

      Return m_szCollegeDistribution

    End Get
    Set(ByVal Value As String)

      m_szCollegeDistribution = Value

    End Set
  End Property

  Public Property FlightMethod() As TPPPairingFlight
    Get

      Return m_nFlightMethod

    End Get
    Set(ByVal Value As TPPPairingFlight)

      '2.3.6, if changing something other than TPPPairingFlight.Individually then clear flights.
      '2.3.8f
      If Value <> TPPPairingFlight.Individually _
                And m_nFlightMethod = TPPPairingFlight.Individually Then
        ' Reached only when leaving Individually for another method, for example Individually to
        ' Ignore. Going from Ignore to Individually, or between two other methods, keeps the list.
        Flights.ClearObject()
      End If

      m_nFlightMethod = Value

    End Set
  End Property

  Public Property CollegeSeed() As TPPPairingCollegeSeed
    Get

      Return m_nCollegeSeed

    End Get
    Set(ByVal value As TPPPairingCollegeSeed)

      m_nCollegeSeed = value

    End Set
  End Property

  Public Property ShotgunRotateValue() As Integer
    Get

      Return m_nShotgunRotateValue

    End Get
    Set(ByVal Value As Integer)

      m_nShotgunRotateValue = Value

    End Set
  End Property

#End Region

#Region " Constructor/Destructor "

  ''' <summary>
  ''' Starts with no flights; every child collection is built later by its accessor.
  ''' </summary>
  Friend Sub New(ByVal objTournament As CTournament)

    MyBase.New()

    'from CTournament.CacheInvoke
    m_objTournament = objTournament

  End Sub

  ''' <summary>
  ''' Also fills the flight collection from the list and takes the list's flight group, through
  ''' SetFlights.
  ''' </summary>
  Friend Sub New(ByVal objTournament As CTournament, ByVal objFlightList As CFlightList)

    MyBase.New()

    'from CTournament.CacheInvoke
    m_objTournament = objTournament
    SetFlights(objFlightList)

  End Sub

  ''' <summary>
  ''' The round, course and group references are only released. The four child collections this
  ''' object owns are disposed before being released.
  ''' </summary>
  Public Sub Dispose()

    ' Clear object references.
    m_objTournament = Nothing
    m_objTournamentCourse = Nothing
    m_objTournamentRound = Nothing
    m_objTeamGroup = Nothing
    m_objFlightGroup = Nothing

    If Not m_objPairingWaves Is Nothing Then m_objPairingWaves.Dispose()
    m_objPairingWaves = Nothing

    If Not m_objRoundList Is Nothing Then m_objRoundList.Dispose()
    m_objRoundList = Nothing

    If Not m_objPairingFlights Is Nothing Then m_objPairingFlights.Dispose()
    m_objPairingFlights = Nothing

    If Not m_objTieBreakRanges Is Nothing Then m_objTieBreakRanges.Dispose()
    m_objTieBreakRanges = Nothing

  End Sub

#End Region

#Region " CRUD Methods "

  ''' <summary>
  ''' Round and course must be set, because their IDs are read here. A duplicate raises
  ''' UniqueIndexException, which the outer Catch wraps in TPPBusinessLayerException, the same
  ''' wrapper used for database errors.
  ''' </summary>
  Public Sub Update()

    Dim cmdPairing As SqlCommand

    Try

      If IsUnique() Then

        '@nPairingID -> @nTournamentRoundID -> @nSize -> @nPairingMethod -> @nPairingSubMethod -> @nPairingSubMethodDist
        '-> @szCollegeDistribution -> @nTournamentCourseID.
        cmdPairing = New SqlCommand("PairingUpdate")
        With cmdPairing
          With .Parameters
            .Add("@nPairingID", m_nID)
            .Add("@nTournamentRoundID", m_objTournamentRound.ID)
            .Add("@nTournamentCourseID", m_objTournamentCourse.ID)
            .Add("@nPairingType", m_nPairingType)
            .Add("@nMembersPerGroup", m_nSize)
            .Add("@nPairingMethod", m_nPairingMethod)
            .Add("@nPairingSubMethod", m_nPairingSubMethod)
            .Add("@nPairingSubMethodDist", m_nPairingSubMethodDist)
            .Add("@nSort", m_nSort)
            .Add("@nCollegeSize", m_nCollegeSize)
            .Add("@szCollegeDistribution", m_szCollegeDistribution)
            .Add("@nCollegeSeed", m_nCollegeSeed)
            .Add("@bSmallGroupsOnTop", m_bSmallOnTop)
            .Add("@nFlightMethod", m_nFlightMethod)
            .Add("@dtPlayDate", m_dtPlay)
            ' Team and flight groups are sent as 0 when absent. The ID-based LoadValues treats IDs
            ' of 0 or less as "none", so Nothing survives a save and reload.
            .Add("@nTeamGroupID", SqlDbType.Int)
            If m_objTeamGroup Is Nothing Then
              cmdPairing.Parameters("@nTeamGroupID").Value = 0
            Else
              cmdPairing.Parameters("@nTeamGroupID").Value = m_objTeamGroup.ID
            End If
            .Add("@nFlightGroupID", SqlDbType.Int)
            If m_objFlightGroup Is Nothing Then
              cmdPairing.Parameters("@nFlightGroupID").Value = 0
            Else
              cmdPairing.Parameters("@nFlightGroupID").Value = m_objFlightGroup.ID
            End If
            .Add("@nScoreType", m_nScoreType)
            .Add("@nTieBreak", m_nTieBreakMethod)
            .Add("@nABCDRandomization", m_nABCDRandomization)
            .Add("@nMatchTBD", m_nMatchTBD)
            .Add("@nShotgunRotateValue", m_nShotgunRotateValue)

          End With
          ' InputOutput lets the procedure return the ID it stored, which is read back right after
          ' execution.
          .Parameters("@nPairingID").Direction = ParameterDirection.InputOutput
          Try

            'Execute method.
            TPPDatabase.ExecuteStoredProc(cmdPairing)

            'Set the pid.
            m_nID = CType(.Parameters("@nPairingID").Value, Integer)

            'If collection is nothing then use public accessor, whichever, both save.
            If m_objPairingFlights Is Nothing Then Flights.Update() Else m_objPairingFlights.Update()

            ' These saves run after m_nID has been refreshed from the output parameter. Each
            ' collection was built with Me as owner.
            If m_objTieBreakRanges Is Nothing Then TieBreakRanges.Update() Else m_objTieBreakRanges.Update()

            If m_objRoundList Is Nothing Then RoundList.Update() Else m_objRoundList.Update()

          Catch ex As Exception

            'Bubble up custom exception.
            Throw New TPPBusinessLayerException(ex)

          End Try
          .Dispose()
        End With
        cmdPairing = Nothing

      Else
        Throw New UniqueIndexException("Pairing")
      End If

    Catch ex As Exception

      Throw New TPPBusinessLayerException(ex)

    End Try

  End Sub

  Public Function IsUnique() As Boolean

    Dim blnIsUnique As Boolean
    Dim cmdPairing As SqlCommand
    Dim szFlightList As String

    Try

      'Create a new instance objects needed.
      cmdPairing = New SqlCommand("PairingIsUnique")

      With cmdPairing
        .CommandType = CommandType.StoredProcedure
        With .Parameters
          .Add("@nPairingID", m_nID)
          .Add("@nTournamentRoundID", m_objTournamentRound.ID)
          .Add("@nTournamentCourseID", m_objTournamentCourse.ID)
          ' The flight list text is capped at 4000 characters by the parameter size.
          .Add("@szFlightList", SqlDbType.VarChar, 4000)
          .Add("@bUnique", SqlDbType.Bit)
        End With

        szFlightList = Flights.InClause("FlightID", CallType.Get, True)
        ' An empty flight list is sent as DBNull rather than as an empty string.
        If Len(szFlightList) = 0 Then
          .Parameters("@szFlightList").Value = DBNull.Value
        Else
          .Parameters("@szFlightList").Value = szFlightList
        End If

        .Parameters("@bUnique").Direction = ParameterDirection.Output

        'Execute method.
        TPPDatabase.ExecuteStoredProc(cmdPairing)
        blnIsUnique = CType(.Parameters("@bUnique").Value, Boolean)
        Return blnIsUnique

      End With

    Catch ex As Exception

      'Bubble up custom exception.
      Throw New TPPBusinessLayerException(ex)

    End Try

  End Function

#End Region

#Region " Friend Methods "

  ''' <summary>
  ''' Round and course are looked up by ID in the owning tournament. A team or flight group is
  ''' looked up only when its ID is above 0, otherwise it stays Nothing. The object-based overload
  ''' then applies the normalising rules and stores everything.
  ''' </summary>
  Protected Friend Sub LoadValues(ByVal nID As Integer, _
                        ByVal nSize As Integer, _
                        ByVal dtPlayed As Date, _
                        ByVal bSmallOnTop As Boolean, _
                        ByVal nFlightMethod As TPPPairingFlight, _
                        ByVal nPairingType As TPPPairingTypes, _
                        ByVal nPairingMethod As TPPPairingMethod, _
                        ByVal nPairingSubMethod As TPPPairingMethod, _
                        ByVal nPairingSubMethodDistribution As Integer, _
                        ByVal nSort As TPPPairingSort, _
                        ByVal nCollegeSize As Integer, _
                        ByVal nCollegeSeed As TPPPairingCollegeSeed, _
                        ByVal szCollegeDistribution As String, _
                        ByVal nTournamentRoundID As Integer, _
                        ByVal nTournamentCourseID As Integer, _
                        ByVal nFlightGroupID As Integer, _
                        ByVal nTeamGroupID As Integer, _
                        ByVal nABCDRandomization As Integer, _
                        ByVal nScoreType As TPPScoreType, _
                        ByVal nTieBreakMethod As TPPTieBreakMethod, _
                        ByVal nMatchTBD As TPPPairingMatchTBD, _
                        ByVal nShotgunRotateValue As Integer)

    Dim objFlightGroup As CFlightGroup
    Dim objTeamGroup As CTeamGroup
    Dim objCourse As CTournamentCourse
    Dim objRound As CTournamentRound

    ' Requires m_objTournament, since its Rounds, Courses, TeamGroups and FlightGroups collections
    ' are searched.
    objRound = m_objTournament.Rounds.Find(nTournamentRoundID, TPPTournamentRoundFind.ID)

    objCourse = m_objTournament.Courses.Find(nTournamentCourseID, TPPTournamentCourseFind.ID)

    If nTeamGroupID > 0 Then objTeamGroup = m_objTournament.TeamGroups.Find(nTeamGroupID)
    If nFlightGroupID > 0 Then objFlightGroup = m_objTournament.FlightGroups.Find(nFlightGroupID)

    LoadValues(nID, nSize, dtPlayed, bSmallOnTop, nFlightMethod, _
               nPairingType, nPairingMethod, nPairingSubMethod, nPairingSubMethodDistribution, _
               nSort, nCollegeSize, nCollegeSeed, szCollegeDistribution, _
               objRound, objCourse, objFlightGroup, objTeamGroup, nABCDRandomization, _
               nScoreType, nTieBreakMethod, nMatchTBD, nShotgunRotateValue)

  End Sub

  ''' <summary>
  ''' Fields are assigned directly, bypassing the property setters, so the tournament-ID check in
  ''' the round and course setters and the flight clearing in FlightGroup and FlightMethod don't run
  ''' during a load.
  ''' </summary>
  Protected Friend Sub LoadValues(ByVal nID As Integer, _
                        ByVal nSize As Integer, _
                        ByVal dtPlayed As Date, _
                        ByVal bSmallOnTop As Boolean, _
                        ByVal nFlightMethod As TPPPairingFlight, _
                        ByVal nPairingType As TPPPairingTypes, _
                        ByVal nPairingMethod As TPPPairingMethod, _
                        ByVal nPairingSubMethod As TPPPairingMethod, _
                        ByVal nPairingSubMethodDistribution As Integer, _
                        ByVal nSort As TPPPairingSort, _
                        ByVal nCollegeSize As Integer, _
                        ByVal nCollegeSeed As TPPPairingCollegeSeed, _
                        ByVal szCollegeDistribution As String, _
                        ByVal objTournamentRound As CTournamentRound, _
                        ByVal objTournamentCourse As CTournamentCourse, _
                        ByVal objFlightGroup As CFlightGroup, _
                        ByVal objTeamGroup As CTeamGroup, _
                        ByVal nABCDRandomization As Integer, _
                        ByVal nScoreType As TPPScoreType, _
                        ByVal nTieBreakMethod As TPPTieBreakMethod, _
                        ByVal nMatchTBD As TPPPairingMatchTBD, _
                        ByVal nShotgunRotateValue As Integer)

    'Fix for pairing team errors, 2.3.9r.
    Select Case nPairingType
      Case TPPPairingTypes.Match
        objTeamGroup = Nothing
      ' Example: a Players pairing with the Zone method keeps its team group, but a Players
      ' pairing with any other method loses it. Types other than Match and Players keep the group
      ' as given.
      Case TPPPairingTypes.Players
        If nPairingMethod <> TPPPairingMethod.Zone Then objTeamGroup = Nothing
    End Select

    'MODIFIED, necessary code to clear the impact from
    'other objects, rather than to handle infinite loop.
    If nFlightMethod = TPPPairingFlight.Ignore Then objFlightGroup = Nothing

    m_nID = nID
    m_nSize = nSize
    m_dtPlay = dtPlayed
    m_bSmallOnTop = bSmallOnTop
    m_nFlightMethod = nFlightMethod
    m_nPairingType = nPairingType
    m_nPairingMethod = nPairingMethod
    m_nPairingSubMethod = nPairingSubMethod
    m_nPairingSubMethodDist = nPairingSubMethodDistribution
    m_nSort = nSort
    m_nCollegeSize = nCollegeSize
    m_nCollegeSeed = nCollegeSeed
    m_szCollegeDistribution = szCollegeDistribution
    ' Stored without the tournament-ID check the TournamentRound and TournamentCourse setters
    ' apply.
    m_objTournamentCourse = objTournamentCourse
    m_objTournamentRound = objTournamentRound
    m_nABCDRandomization = nABCDRandomization
    m_nScoreType = nScoreType
    m_nTieBreakMethod = nTieBreakMethod

    m_objTeamGroup = objTeamGroup
    ' Holds Nothing when the flight method is Ignore, whatever group was passed in.
    m_objFlightGroup = objFlightGroup

    m_nMatchTBD = nMatchTBD

    m_nShotgunRotateValue = nShotgunRotateValue

  End Sub

  ''' <summary>
  ''' Returns 0 without asking the engine when flights are chosen individually but none are listed,
  ''' or when a match pairing has no match group rounds. Otherwise it forwards everything to
  ''' GetPairingGroupCount, using the round's tournament, so the round must not be Nothing past
  ''' those checks.
  ''' </summary>
  Public Shared Function GroupCount(ByVal nType As TPPPairingTypes, _
                                    ByVal nSize As Integer, _
                                    ByVal nSide As TPPSide, _
                                    ByVal objTournamentRound As CTournamentRound, _
                                    ByVal objTournamentCourse As CTournamentCourse, _
                                    ByVal nMethod As TPPPairingMethod, _
                                    ByVal objTeamGroup As CTeamGroup, _
                                    ByVal nFlightGroupMethod As TPPPairingFlight, _
                                    ByVal objFlightGroup As CFlightGroup, _
                                    ByVal objMatchGroupRounds As CGHINIDArrayList, _
                                    ByVal objFlightList As CGHINIDArrayList, _
                                    ByVal szCollegeDistribution As String, _
                                    ByVal nCollegeSize As Integer) As Integer

    If nFlightGroupMethod = TPPPairingFlight.Individually AndAlso _
            (objFlightList Is Nothing OrElse objFlightList.Count = 0) Then Return 0

    'Validate for group matches.
    If nType = TPPPairingTypes.Match AndAlso _
            (objMatchGroupRounds Is Nothing OrElse objMatchGroupRounds.Count = 0) Then Return 0

    Return modGroupMembers.GetPairingGroupCount(objTournamentRound.Tournament, nType, nSide, nSize, objTournamentRound, objTournamentCourse, nMethod, objTeamGroup, nFlightGroupMethod, objFlightGroup, objMatchGroupRounds, objFlightList, szCollegeDistribution, nCollegeSize)

  End Function

  ''' <summary>
  ''' The steps run in this order: validate, save the pairing and its collections, refresh and sort
  ''' the waves, run the engine, stamp the play date. Any failure before the play date step is
  ''' wrapped in TPPBusinessLayerException.
  ''' </summary>
  Public Sub BuildPairings(Optional ByVal bEmpty As Boolean = False)

    Dim blnTeams As Boolean
    Dim cmdMembers As SqlCommand
    Dim objFlightIDs As CGHINIDArrayList = Nothing
    Dim objMatchGroupRoundIDs As CGHINIDArrayList = Nothing

    Try

      'Validation.
      If modTPPEngine.IsRoundListNeeded(ToGroupingType(m_nPairingMethod), _
                                        ToGroupingType(m_nPairingSubMethod)) Then
        ' A round selection is required only when IsRoundListNeeded says so for the method and
        ' sub-method.
        If RoundList.Count = 0 Then Throw New MissingFieldException( _
              "Please select at least one round and try again.")
      End If

      ' Reads the field rather than Flights, so a flight collection that was never created counts
      ' as having no match group rounds.
      If m_nPairingType = TPPPairingTypes.Match Then
        If m_objPairingFlights Is Nothing OrElse m_objPairingFlights.CountMatch = 0 Then _
          Throw New MissingFieldException( _
          "Please enter at least 1 match group round and try again.")
      End If

      'Validation.
      If Waves.Count = 0 Then Throw New MissingFieldException( _
            "Please enter at least 1 wave and try again.")

      ' The Waves call in the validation above has already created or reloaded m_objPairingWaves,
      ' so the loop below can use the field directly.
      Update()

      'Force a refresh of the table.
      For Each objWave As CPairingWave In m_objPairingWaves
        objWave.Update()
      Next objWave
      ' Sorted after every wave has been saved, with the order defined by CPairingWave.Compare.
      m_objPairingWaves.Sort(New CPairingWavesSort)

      '*** Perform Pairing Engine ***
      blnTeams = (m_nPairingType = TPPPairingTypes.Teams)

      '2.3.8
      'Refresh flight and match ids.
      If Not m_objPairingFlights Is Nothing Then
        ' Both ID lists stay Nothing when no flight collection exists; GroupCount handles that
        ' case as 0 groups.
        objFlightIDs = m_objPairingFlights.GetIDList()
      End If
      If Not m_objPairingFlights Is Nothing Then
        objMatchGroupRoundIDs = m_objPairingFlights.GetMatchGroupRoundIDList()
      End If

      ' m_objRoundList is not Nothing here, because Update creates and saves it when it was
      ' missing. FlightGroup returns the same object as m_objFlightGroup.
      modGroupMembers.CreatePairings(Me, blnTeams, m_nSize, _
                                     m_objTournamentRound, m_objTournamentCourse, _
                                     m_nPairingMethod, m_nPairingSubMethod, _
                                     m_bSmallOnTop, m_nABCDRandomization, _
                                     m_objTeamGroup, _
                                     m_nScoreType, m_nTieBreakMethod, m_objRoundList, _
                                     m_nFlightMethod, FlightGroup, objMatchGroupRoundIDs, objFlightIDs, _
                                     m_nSort, m_szCollegeDistribution, m_nCollegeSeed, m_nCollegeSize, bEmpty)

      'Save play date.
      cmdMembers = New SqlCommand("PairingGroupMembersPlayDate")
      With cmdMembers
        .Parameters.Add("@nPairingID", m_nID)
        ' Any exception from the play-date procedure is caught and discarded, so BuildPairings
        ' still completes after the engine has run.
        Try

          'Execute method.
          TPPDatabase.ExecuteStoredProc(cmdMembers)

        Catch
        End Try
        .Dispose()
      End With

    Catch ex As Exception

      Throw New TPPBusinessLayerException(ex)

    End Try

  End Sub

  ''' <summary>
  ''' Reads the PairingUnpaired table function for this pairing and returns its first column as
  ''' integers in the order the rows arrive. Rows with DBNull in that column are skipped, and no
  ''' rows give an empty list.
  ''' </summary>
  Public Function GetUnpairedIDs() As ArrayList

    Dim objResults As DataTable
    Dim objList As New ArrayList
    Dim szSQL As New System.Text.StringBuilder
    Dim objRow As DataRow

    With szSQL
      .Append("SELECT * ")
      .Append("  FROM dbo.PairingUnpaired(")
      ' m_nID is an Integer, so the text placed into the query is always a plain number.
      .Append(m_nID)
      .Append(")")
      objResults = TPPDatabase.PopulateDataTable(.ToString)
    End With

    For Each objRow In objResults.Rows
      If Not IsDBNull(objRow.Item(0)) Then
        objList.Add(CType(objRow.Item(0), Integer))
      End If
    Next objRow

    Return objList

  End Function

#End Region

#Region " Shared Classes "

  ''' <summary>
  ''' Requires TournamentCourse on the first call, because the names come from its course object.
  ''' </summary>
  Friend Function HoleNames() As CCourseHoleNames

    If m_objHoleNames Is Nothing Then m_objHoleNames = _
      TournamentCourse.CourseObject.HoleNames

    Return m_objHoleNames

  End Function

  ''' <summary>
  ''' Created with Me as owner on first call and returned unchanged afterwards.
  ''' </summary>
  Public Function TieBreakRanges() As CPairingTieBreakRanges

    If m_objTieBreakRanges Is Nothing Then m_objTieBreakRanges = New CPairingTieBreakRanges(Me)

    Return m_objTieBreakRanges

  End Function

  Public Function Waves() As CPairingWaves

    ' Unlike the other accessors, every call after the first reloads the existing collection, so
    ' each use of Waves refreshes it.
    If m_objPairingWaves Is Nothing Then m_objPairingWaves = New CPairingWaves(Me) Else m_objPairingWaves.Load()

    Return m_objPairingWaves

  End Function

  ''' <summary>
  ''' For saving in one step the flights and match group rounds.
  ''' </summary>
  Friend Sub SetFlights(ByVal objFlightList As CFlightList)

    ' The old collection is cleared and disposed before the new one is built, so no items from it
    ' carry over.
    If Not m_objPairingFlights Is Nothing Then
      m_objPairingFlights.ClearObject()
      m_objPairingFlights.Dispose()
    End If
    m_objPairingFlights = Nothing

    Dim objFlightListItem As CFlightListItem
    ' With a list, the flight group comes from the list, and each item is added as a match group
    ' round when its MatchGroupRoundID is above 0, otherwise as a flight. Without a list, the
    ' group is cleared and the collection stays Nothing until Flights creates an empty one.
    If Not objFlightList Is Nothing Then
      ' Assigned directly, so the FlightGroup setter's clearing doesn't wipe the collection about
      ' to be built.
      m_objFlightGroup = objFlightList.FlightGroup
      m_objPairingFlights = New CPairingFlights(Me)
      For Each objFlightListItem In objFlightList
        If objFlightListItem.MatchGroupRoundID > 0 Then
          m_objPairingFlights.Add(objFlightListItem.MatchGroupRound)
        Else
          m_objPairingFlights.Add(objFlightListItem.Flight)
        End If
      Next
    Else
      m_objFlightGroup = Nothing
    End If

  End Sub

  Public Function Flights() As CPairingFlights

    ' Created empty with Me as owner on first call.
    If m_objPairingFlights Is Nothing Then m_objPairingFlights = New CPairingFlights(Me)

    Return m_objPairingFlights

  End Function

  Public Function RoundList() As CPairingRounds

    ' Created empty with Me as owner on first call.
    If m_objRoundList Is Nothing Then m_objRoundList = New CPairingRounds(Me)

    Return m_objRoundList

  End Function

  ''' <summary>
  ''' Queries PairingGroupMemberPlayers with 0 as the first argument and then the pairing, round and
  ''' course IDs. Round and course must be set, and all four values are integers formatted into the
  ''' query text.
  ''' </summary>
  Public Function PairingPlayerList() As DataTable

    Dim szSQL As New System.Text.StringBuilder

    With szSQL
      .Append("SELECT *")
      .AppendFormat("  FROM PairingGroupMemberPlayers(0, {0}, {1}, {2})", _
                    m_nID, _
                    m_objTournamentRound.ID, _
                    m_objTournamentCourse.ID)
    End With

    Return TPPDatabase.PopulateDataTable(szSQL.ToString)

  End Function

#End Region

End Class

''' <summary>
''' Used by BuildPairings to order waves. Both items are cast to CPairingWave, so any other item
''' type makes the cast throw.
''' </summary>
Public Class CPairingWavesSort
  Implements IComparer

  ''' <summary>
  ''' Returns x.Compare(y) unchanged, so the sort direction and tie handling are whatever
  ''' CPairingWave.Compare defines.
  ''' </summary>
  Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

    Dim objWave As CPairingWave
    objWave = CType(x, CPairingWave)
    Return objWave.Compare(CType(y, CPairingWave))

  End Function

End Class
