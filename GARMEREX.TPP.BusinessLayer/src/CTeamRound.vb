' Represents one team's results for one tournament round: scores, skins flags, cut, status and
' return sequence, kept in memory and written back through stored procedures. The team, round and
' team group are resolved lazily from stored IDs through the object graph. Most property setters
' raise a change flag, and Update sends the values only when that flag is set, then reads back the
' scores and cut that the procedure returns. Hole-by-hole scores are not cached: they are read
' from a table function on each access and written straight away when assigned.
Imports System.Text
Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports GARMEREX.TPP.Infrastructure


Public Class CTeamRound
    ''' <summary>
    ''' Cached navigation objects, filled on demand from the matching ID fields below.
    ''' </summary>
    Private m_objTeam As CTeam
    Private m_objTournamentRound As CTournamentRound
    Private m_objTeamGroup As CTeamGroup

    ' Properties
    Private m_nTeamGroupID As Integer
    Private m_nTeamID As Integer
    Private m_nReturnSequence As Integer
    Private m_nID As Integer
    Private m_nTournamentRoundID As Integer
    Private m_decHI As Decimal
    Private m_decTD As Decimal
    Private m_decScheid As Decimal
    Private m_nStatusID As TPPStatus
    Private m_nGrossScore As Integer
    Private m_nGrossScoreFront As Integer
    Private m_nGrossScoreBack As Integer
    Private m_nNetScore As Integer
    Private m_nNetScoreFront As Integer
    Private m_nNetScoreBack As Integer
    Private m_decCH As Decimal
    Private m_bGrossSkins As Boolean
    Private m_bNetSkins As Boolean
    Private m_bCut As Boolean
    ''' <summary>
    ''' Dirty flag tested by Update. LoadValues does not touch it, so loading values alone never
    ''' causes a save.
    ''' </summary>
    Private m_bChanges As Boolean

    ''' <summary>
    ''' Resolves the team through TeamGroup, and TeamGroup falls back to Team. At least one of the
    ''' two objects must therefore be supplied through the constructor or a setter before either is
    ''' read.
    ''' </summary>
    Public Function Team() As CTeam
        If (m_objTeam Is Nothing = True) Then
            m_objTeam = TeamGroup.Teams.Find(m_nTeamID)
        End If
        Return (m_objTeam)
    End Function
    ''' <summary>
    ''' Passing Nothing clears the cached object but keeps the old ID, so the next Team() call finds
    ''' that team again by ID.
    ''' </summary>
    Friend Sub SetTeam(ByVal Value As CTeam)
        m_objTeam = Value
        If (Value Is Nothing = False) Then
            m_nTeamID = Value.ID
        End If
    End Sub
    ''' <summary>
    ''' Found through the team group's tournament by round ID, so the team group must be resolvable.
    ''' </summary>
    Public Function TournamentRound() As CTournamentRound
        If (m_objTournamentRound Is Nothing = True) Then
            m_objTournamentRound = TeamGroup.Tournament.Rounds.Find(m_nTournamentRoundID, TPPTournamentRoundFind.ID)
        End If
        Return (m_objTournamentRound)
    End Function
    ''' <summary>
    ''' As with SetTeam, Nothing leaves the stored round ID in place.
    ''' </summary>
    Friend Sub SetTournamentRound(ByVal Value As CTournamentRound)
        m_objTournamentRound = Value
        If (Value Is Nothing = False) Then
            m_nTournamentRoundID = Value.ID
        End If
    End Sub
    Public Function TeamGroup() As CTeamGroup
        If (m_objTeamGroup Is Nothing = True) Then
            m_objTeamGroup = Team.TeamGroup
        End If
        Return (m_objTeamGroup)
    End Function
    ''' <summary>
    ''' Also records the group ID; Nothing keeps the previous ID.
    ''' </summary>
    Friend Sub SetTeamGroup(ByVal Value As CTeamGroup)
        m_objTeamGroup = Value
        If (Value Is Nothing = False) Then
            m_nTeamGroupID = Value.ID
        End If
    End Sub

    ''' <summary>
    ''' Lets the owning code mark the row dirty or clean without changing any value.
    ''' </summary>
    Friend Property Changes() As Boolean
        Get
            Return (m_bChanges)
        End Get
        Set(ByVal Value As Boolean)
            m_bChanges = Value
        End Set
    End Property

    ''' <summary>
    ''' Identifies the record by team and round, not by its own ID. For example, team 12 in round 3
    ''' gives "12:3".
    ''' </summary>
    Public ReadOnly Property Key() As String
        Get
            Return (CStr(m_nTeamID) & ":" & CStr(m_nTournamentRoundID))
        End Get
    End Property
    ''' <summary>
    ''' The same value as TournamentTeamRoundID; only this one is writable, and only within the
    ''' assembly.
    ''' </summary>
    Friend Property ID() As Integer
        Get
            Return (m_nID)
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property
    Public ReadOnly Property TournamentTeamRoundID() As Integer
        Get
            Return (m_nID)
        End Get
    End Property
    Public ReadOnly Property TournamentRoundID() As Integer
        Get
            Return (m_nTournamentRoundID)
        End Get
    End Property
    Public ReadOnly Property TeamID() As Integer
        Get
            Return (m_nTeamID)
        End Get
    End Property
    Public ReadOnly Property TeamGroupID() As Integer
        Get
            Return (m_nTeamGroupID)
        End Get
    End Property
    Public ReadOnly Property TotalDifferential() As Decimal
        Get
            Return (m_decTD)
        End Get
    End Property
    ''' <summary>
    ''' Like most setters here, it marks a change even when the value is unchanged.
    ''' </summary>
    Public Property Scheid() As Decimal
        Get
            Return (m_decScheid)
        End Get
        Set(ByVal Value As Decimal)
            m_bChanges = True
            m_decScheid = Value
        End Set
    End Property
    Public Property Status() As TPPStatus
        Get
            Return (m_nStatusID)
        End Get
        Set(ByVal Value As TPPStatus)
            ' Status is the only setter that skips the flag when the value is unchanged.
            If (Value <> m_nStatusID) Then
                m_bChanges = True
                m_nStatusID = Value
            End If
        End Set
    End Property
    Public Property GrossScore() As Integer
        Get
            Return (m_nGrossScore)
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nGrossScore = Value
        End Set
    End Property
    Public Property GrossScoreFront() As Integer
        Get
            Return (m_nGrossScoreFront)
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nGrossScoreFront = Value
        End Set
    End Property
    Public Property GrossScoreBack() As Integer
        Get
            Return (m_nGrossScoreBack)
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nGrossScoreBack = Value
        End Set
    End Property
    Public Property NetScore() As Integer
        Get
            Return (m_nNetScore)
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nNetScore = Value
        End Set
    End Property
    Public Property NetScoreFront() As Integer
        Get
            Return (m_nNetScoreFront)
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nNetScoreFront = Value
        End Set
    End Property
    Public Property NetScoreBack() As Integer
        Get
            Return (m_nNetScoreBack)
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nNetScoreBack = Value
        End Set
    End Property
    Public Property GrossSkins() As Boolean
        Get
            Return (m_bGrossSkins)
        End Get
        Set(ByVal Value As Boolean)
            m_bChanges = True
            m_bGrossSkins = Value
        End Set
    End Property
    Public Property NetSkins() As Boolean
        Get
            Return (m_bNetSkins)
        End Get
        Set(ByVal Value As Boolean)
            m_bChanges = True
            m_bNetSkins = Value
        End Set
    End Property
    ''' <summary>
    ''' Set only by LoadValues or by the value Update reads back; it has no public setter.
    ''' </summary>
    Public ReadOnly Property Cut() As Boolean
        Get
            Return (m_bCut)
        End Get
    End Property

    Public ReadOnly Property CourseHandicap() As Decimal
        Get
            Return (m_decCH)
        End Get
    End Property

    Public ReadOnly Property HandicapIndex() As Decimal
        Get
            Return (m_decHI)
        End Get
    End Property
    ''' <summary>
    ''' Assigning marks a change. SetReturnSequence instead stores the value from the database
    ''' without marking one.
    ''' </summary>
    Public Property ReturnSequence() As Integer
        Get
            Return (m_nReturnSequence)
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nReturnSequence = Value
        End Set
    End Property

    ''' <summary>
    ''' The InputOutput parameter starts at 0, and the procedure's returned value replaces the
    ''' in-memory sequence. It runs immediately, whatever the state of the change flag.
    ''' </summary>
    Public Sub SetReturnSequence()

        Dim com As SqlClient.SqlCommand

        Try
            com = New SqlClient.SqlCommand("TournamentTeamRoundSetReturnSequence")
            With com
                .Parameters.Add("@nTeamRoundID", m_nID)
                .Parameters.Add("@nReturnSequence", SqlDbType.Int)
                With .Parameters("@nReturnSequence")
                    .Direction = ParameterDirection.InputOutput
                    .Value = 0
                End With
                TPPDatabase.ExecuteStoredProc(com)
                m_nReturnSequence = CInt(.Parameters("@nReturnSequence").Value)
            End With
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Either argument may be omitted; each ID is copied only from an object that is supplied.
    ''' </summary>
    Friend Sub New(Optional ByVal objTeam As CTeam = Nothing, Optional ByVal objTeamGroup As CTeamGroup = Nothing)
        m_objTeam = objTeam
        If (objTeam Is Nothing = False) Then
            m_nTeamID = objTeam.ID
        End If
        m_objTeamGroup = objTeamGroup
        If (objTeamGroup Is Nothing = False) Then
            m_nTeamGroupID = objTeamGroup.ID
        End If
    End Sub

    ''' <summary>
    ''' Releases only the cached objects; the IDs stay, so the lazy getters could resolve them
    ''' again.
    ''' </summary>
    Public Sub Dispose()
        m_objTeam = Nothing
        m_objTeamGroup = Nothing
        m_objTournamentRound = Nothing
    End Sub

    ''' <summary>
    ''' Does nothing unless a change is flagged. Handicap index, total differential and course
    ''' handicap are never sent.
    ''' </summary>
    Public Sub Update()
        Dim com As SqlClient.SqlCommand
        Try
            If (m_bChanges = True) Then
                com = New SqlClient.SqlCommand("TournamentTeamRoundUpdate")
                With com
                    Dim objParms As SqlClient.SqlParameterCollection
                    objParms = .Parameters
                    objParms.Add("@nTeamRoundID", m_nID)
                    objParms.Add("@nGrossScore", m_nGrossScore)
                    objParms.Add("@nGrossScoreFront9", m_nGrossScoreFront)
                    objParms.Add("@nGrossScoreBack9", m_nGrossScoreBack)
                    objParms.Add("@nNetScore", m_nNetScore)
                    objParms.Add("@nNetScoreFront9", m_nNetScoreFront)
                    objParms.Add("@nNetScoreBack9", m_nNetScoreBack)
                    objParms.Add("@bGrossSkins", m_bGrossSkins)
                    objParms.Add("@bNetSkins", m_bNetSkins)
                    objParms.Add("@sScheid", m_decScheid)
                    objParms.Add("@bCut", m_bCut)
                    objParms.Add("@nStatusID", m_nStatusID)
                    objParms.Add("@nReturnSequence", m_nReturnSequence)

                    ' The gross and net scores and the cut go both ways, so the values the
                    ' procedure returns replace what was sent.
                    objParms.Item("@nGrossScore").Direction = ParameterDirection.InputOutput
                    objParms.Item("@nGrossScoreFront9").Direction = ParameterDirection.InputOutput
                    objParms.Item("@nGrossScoreBack9").Direction = ParameterDirection.InputOutput

                    objParms.Item("@nNetScore").Direction = ParameterDirection.InputOutput
                    objParms.Item("@nNetScoreFront9").Direction = ParameterDirection.InputOutput
                    objParms.Item("@nNetScoreBack9").Direction = ParameterDirection.InputOutput

                    objParms.Item("@bCut").Direction = ParameterDirection.InputOutput

                    TPPDatabase.ExecuteStoredProc(com)

                    ' A DBNull returned for a score becomes gc_nNoScore, and a null cut becomes
                    ' False, so no field is left holding DBNull.
                    m_nGrossScore = CInt(NullToValue(objParms.Item("@nGrossScore").Value, gc_nNoScore))
                    m_nGrossScoreFront = CInt(NullToValue(objParms.Item("@nGrossScoreFront9").Value, gc_nNoScore))
                    m_nGrossScoreBack = CInt(NullToValue(objParms.Item("@nGrossScoreBack9").Value, gc_nNoScore))

                    m_nNetScore = CInt(NullToValue(objParms.Item("@nNetScore").Value, gc_nNoScore))
                    m_nNetScoreFront = CInt(NullToValue(objParms.Item("@nNetScoreFront9").Value, gc_nNoScore))
                    m_nNetScoreBack = CInt(NullToValue(objParms.Item("@nNetScoreBack9").Value, gc_nNoScore))

                    m_bCut = CBool(NullToValue(objParms.Item("@bCut").Value, False))

                    com.Dispose()
                    ' Cleared only after the call succeeds. If the call throws, the flag stays set
                    ' and the next Update sends the values again.
                    m_bChanges = False
                End With
                com = Nothing
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every field in one step without marking a change. The optional defaults apply to
    ''' fields the caller leaves out. It sets neither the team group ID nor any cached object.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nID As Integer,
                                    ByVal nTeamID As Integer,
                                    ByVal nTournamentRoundID As Integer,
                                    ByVal nReturnSequence As Integer,
                                    Optional ByVal decHandicapIndex As Decimal = gc_decNoIndex,
                                    Optional ByVal decTotalDifferential As Decimal = 9999,
                                    Optional ByVal decCourseHandicap As Decimal = 999,
                                    Optional ByVal nGrossScore As Integer = gc_nNoScore,
                                    Optional ByVal nGrossScoreFront9 As Integer = gc_nNoScore,
                                    Optional ByVal nGrossScoreBack9 As Integer = gc_nNoScore,
                                    Optional ByVal nNetScore As Integer = gc_nNoScore,
                                    Optional ByVal nNetScoreFront9 As Integer = gc_nNoScore,
                                    Optional ByVal nNetScoreBack9 As Integer = gc_nNoScore,
                                    Optional ByVal bGrossSkins As Boolean = False,
                                    Optional ByVal bNetSkins As Boolean = False,
                                    Optional ByVal decScheid As Decimal = 999,
                                    Optional ByVal bCut As Boolean = False,
                                    Optional ByVal nStatusID As TPPStatus = TPPStatus.Active
                                    )

        ' This function takes in values from the stored procedure that returns all information concerning
        ' a tournament round for a team. This function will set the values on a "screen" level object for
        ' re-use and storage for as long as required.
        m_nID = nID
        m_decCH = decCourseHandicap
        m_nTeamID = nTeamID
        m_nTournamentRoundID = nTournamentRoundID
        m_decHI = decHandicapIndex
        m_decTD = decTotalDifferential
        m_nGrossScore = nGrossScore
        m_nGrossScoreFront = nGrossScoreFront9
        m_nGrossScoreBack = nGrossScoreBack9
        m_nNetScore = nNetScore
        m_nNetScoreFront = nNetScoreFront9
        m_nNetScoreBack = nNetScoreBack9
        m_bGrossSkins = bGrossSkins
        m_bNetSkins = bNetSkins
        m_decScheid = decScheid
        m_bCut = bCut
        m_nStatusID = nStatusID
        m_nReturnSequence = nReturnSequence

    End Sub

    ''' <summary>
    ''' Each read queries TournamentTeamRoundHoleList for this team round and returns a new
    ''' CHoleScores. Changes to the returned object are not stored until it is assigned back.
    ''' </summary>
    Public Property Holes() As CHoleScores
        Get
            Dim sqlSelect As StringBuilder = New StringBuilder
            Dim dt As DataTable

            With sqlSelect
                .Append("SELECT * FROM dbo.TournamentTeamRoundHoleList(")
                .Append(m_nID)
                .Append(")")
            End With
            dt = TPPDatabase.PopulateDataTable(sqlSelect.ToString)
            Return New CHoleScores(dt)
        End Get
        Set(ByVal value As CHoleScores)
            ' The setter saves straight away through TournamentTeamRoundHolesUpdate; it neither
            ' reads nor clears the change flag.
            Dim com As SqlClient.SqlCommand
            Dim strHoleScore As String
            Dim strHoleScoreNet As String
            ' ScoreString(False) supplies the gross hole scores and ScoreString(True) the net
            ' ones. A Nothing value leaves both strings unset.
            If Not value Is Nothing Then
                strHoleScore = value.ScoreString(False)
                strHoleScoreNet = value.ScoreString(True)
            End If
            com = New SqlClient.SqlCommand("TournamentTeamRoundHolesUpdate")
            With com
                Dim objParms As SqlClient.SqlParameterCollection
                objParms = .Parameters
                objParms.Add("@nTeamRoundID", m_nID)
                ' The scores are sent as Text parameters.
                objParms.Add("@szHoleScore", SqlDbType.Text)
                objParms.Add("@szHoleScoreNet", SqlDbType.Text)
                .Parameters("@szHoleScore").Value = strHoleScore
                .Parameters("@szHoleScoreNet").Value = strHoleScoreNet
                TPPDatabase.ExecuteStoredProc(com)
            End With
        End Set
    End Property
End Class
