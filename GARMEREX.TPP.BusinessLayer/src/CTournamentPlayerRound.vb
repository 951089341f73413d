' Holds one player's entry in one tournament round: the row ID, player and round IDs, chosen tees,
' handicap values, gross and net scores, skins, caddie and status flags. Parent objects
' (tournament, player, round, tees) are resolved lazily from stored IDs through the owning
' tournament's collections, so a tournament must be reachable either directly or through the
' player or round. Most setters raise a shared dirty flag. Update sends every field to a stored
' procedure only when that flag is set, then reads back the course handicap, scores and cut that
' the database returns. LoadValues fills fields from persisted data without raising the flag,
' while hole scores bypass the flag and are read and written against the database on each access.
Imports System.Text
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.ADO

Public Class CTournamentPlayerRound
    ''' <summary>
    ''' Cached parent tournament; it may stay Nothing until Tournament() finds it through the player
    ''' or the round.
    ''' </summary>
    Private m_objTournament As CTournament
    Private m_objTournamentPlayer As CTournamentPlayer
    Private m_objTournamentRound As CTournamentRound
    Private m_objTournamentTee As CTournamentTee
    ''' <summary>
    ''' Second tee for rounds longer than 18 holes; the TournamentTee36 setter only stores a value
    ''' when the round length exceeds 18.
    ''' </summary>
    Private m_objTournamentTee36 As CTournamentTee
    ''' <summary>
    ''' Set only by SetTournament; LoadValues and the constructor leave it at 0.
    ''' </summary>
    Private m_nTournamentID As Integer
    Private m_nTournamentPlayerID As Integer
    Private m_nID As Integer
    Private m_nTournamentRoundID As Integer
    Private m_nReturnSequence As Integer
    Private m_decHI As Decimal
    Private m_decTD As Decimal
    Private m_decScheid As Decimal
    Private m_nStatusID As TPPStatus
    Private m_nSide As TPPSide
    Private m_nGrossScore As Integer
    Private m_nGrossScoreFront As Integer
    Private m_nGrossScoreBack As Integer
    Private m_nNetScore As Integer
    Private m_nNetScoreFront As Integer
    Private m_nNetScoreBack As Integer
    ''' <summary>
    ''' Effective course handicap as returned by the database; 999 when the database gives NULL or
    ''' when LoadValues gets no value.
    ''' </summary>
    Private m_nCH As Integer
    ''' <summary>
    ''' Unadjusted course handicap, also filled only from the database or LoadValues, with the same
    ''' 999 fallback.
    ''' </summary>
    Private m_nCHRaw As Integer
    Private m_nESCScore As Integer
    Private m_nTeeID As Integer
    Private m_nTee36ID As Integer
    Private m_dtPlayed As Date
    Private m_szCaddieBib As String
    Private m_bGrossSkins As Boolean
    Private m_bNetSkins As Boolean
    Private m_bCut As Boolean
    Private m_bPostedToCALSAVIA As Boolean
    Private m_nCaddieRequest As TPPCaddieRequest

    ''' <summary>
    ''' Dirty flag raised by the public setters and cleared only at the end of a successful Update;
    ''' LoadValues never touches it.
    ''' </summary>
    Private m_bChanges As Boolean
    Private m_bVerified As Boolean

    ''' <summary>
    ''' Override flag and value are only persisted here; the effective m_nCH comes back from the
    ''' Update stored procedure rather than being computed in this class.
    ''' </summary>
    Private m_bCHOverride As Boolean
    Private m_nCHOverrideValue As Integer

    ' ************************************************************************* 
    '  Tournament Object Management
    ' ************************************************************************* 

    Public Function Tournament() As CTournament
        ' Resolution order is player first, then round; once found, the tournament is cached and
        ' never looked up again. If neither parent nor tournament was supplied, the result is
        ' Nothing, and TournamentPlayer, TournamentRound and the tee getters call into it, so they
        ' need a tournament to be reachable.
        If m_objTournament Is Nothing Then
            If Not m_objTournamentPlayer Is Nothing Then
                m_objTournament = m_objTournamentPlayer.Tournament
            ElseIf Not m_objTournamentRound Is Nothing Then
                m_objTournament = m_objTournamentRound.Tournament
            End If
        End If

        Return m_objTournament
    End Function

    ''' <summary>
    ''' Passing Nothing clears the cached object but keeps the previous m_nTournamentID.
    ''' </summary>
    Friend Sub SetTournament(ByVal Value As CTournament)
        m_objTournament = Value
        If Not Value Is Nothing Then
            m_nTournamentID = Value.ID
        End If
    End Sub

    Public Function TournamentPlayer() As CTournamentPlayer
        If m_objTournamentPlayer Is Nothing Then
            ' Players is keyed by the ID as text, so a player ID of 42 is looked up with the key
            ' "42".
            m_objTournamentPlayer = Tournament.Players(CStr(m_nTournamentPlayerID))
        End If

        Return m_objTournamentPlayer
    End Function

    Friend Sub SetTournamentPlayer(ByVal Value As CTournamentPlayer)
        m_objTournamentPlayer = Value
        If Not Value Is Nothing Then
            m_nTournamentPlayerID = Value.ID
        End If
    End Sub

    Public Function TournamentRound() As CTournamentRound
        If m_objTournamentRound Is Nothing Then
            ' Rounds uses the same text keys as Players, e.g. round ID 3 is found under "3".
            m_objTournamentRound = Tournament.Rounds(CStr(m_nTournamentRoundID))
        End If

        Return m_objTournamentRound
    End Function

    Friend Sub SetTournamentRound(ByVal Value As CTournamentRound)
        m_objTournamentRound = Value
        If Not Value Is Nothing Then
            m_nTournamentRoundID = Value.ID
        End If
    End Sub

    ' ************************************************************************* 
    '  Properties
    ' ************************************************************************* 

    Friend Property Changes() As Boolean
        Get
            Changes = m_bChanges
        End Get
        Set(ByVal Value As Boolean)
            m_bChanges = Value
        End Set
    End Property

    Public Property Verified() As Boolean
        Get
            Verified = m_bVerified
        End Get
        Set(ByVal Value As Boolean)
            ' Marks the object dirty even when the new value equals the old one.
            m_bChanges = True
            m_bVerified = Value
        End Set
    End Property

    Public ReadOnly Property Key() As String
        Get
            ' Builds a composite key from player ID and round ID, e.g. player 12 in round 3 gives
            ' "12:3", so one player has at most one key per round.
            Key = m_nTournamentPlayerID & ":" & m_nTournamentRoundID
        End Get
    End Property

    ''' <summary>
    ''' Same value as TournamentPlayerRoundID, but writable inside the assembly so loaders can
    ''' assign the database row ID.
    ''' </summary>
    Friend Property ID() As Integer
        Get
            ID = m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

    Public ReadOnly Property TournamentPlayerRoundID() As Integer
        Get
            Return m_nID
        End Get
    End Property
    Public ReadOnly Property TournamentPlayerID() As Integer
        Get
            TournamentPlayerID = m_nTournamentPlayerID
        End Get
    End Property

    Public ReadOnly Property TournamentRoundID() As Integer
        Get
            TournamentRoundID = m_nTournamentRoundID
        End Get
    End Property

    Public ReadOnly Property TournamentID() As Integer
        Get
            TournamentID = m_nTournamentID
        End Get
    End Property

    Public Property TotalDifferential() As Decimal
        Get
            TotalDifferential = m_decTD
        End Get
        Set(ByVal Value As Decimal)
            m_bChanges = True
            m_decTD = Value
        End Set
    End Property

    Public Property Scheid() As Decimal
        Get
            Scheid = m_decScheid
        End Get
        Set(ByVal Value As Decimal)
            m_bChanges = True
            m_decScheid = Value
        End Set
    End Property

    Public Property PostedToCALSAVIA() As Boolean
        Get
            Return m_bPostedToCALSAVIA
        End Get
        Set(ByVal Value As Boolean)
            m_bChanges = True
            m_bPostedToCALSAVIA = Value
        End Set
    End Property
    Public Property Status() As TPPStatus
        Get
            Status = m_nStatusID
        End Get
        Set(ByVal Value As TPPStatus)
            m_bChanges = True
            m_nStatusID = Value
        End Set
    End Property

    Public Property Side() As TPPSide
        Get
            Side = m_nSide
        End Get
        Set(ByVal Value As TPPSide)
            m_bChanges = True
            m_nSide = Value
        End Set
    End Property

    Public Property GrossScore() As Integer
        Get
            GrossScore = m_nGrossScore
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nGrossScore = Value
        End Set
    End Property

    Public Property GrossScoreFront() As Integer
        Get
            GrossScoreFront = m_nGrossScoreFront
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nGrossScoreFront = Value
        End Set
    End Property

    Public Property GrossScoreBack() As Integer
        Get
            GrossScoreBack = m_nGrossScoreBack
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nGrossScoreBack = Value
        End Set
    End Property

    Public Property NetScore() As Integer
        Get
            NetScore = m_nNetScore
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nNetScore = Value
        End Set
    End Property

    Public Property NetScoreFront() As Integer
        Get
            NetScoreFront = m_nNetScoreFront
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nNetScoreFront = Value
        End Set
    End Property

    Public Property NetScoreBack() As Integer
        Get
            NetScoreBack = m_nNetScoreBack
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nNetScoreBack = Value
        End Set
    End Property

    Public Property ESCScore() As Integer
        Get
            ESCScore = m_nESCScore
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nESCScore = Value
        End Set
    End Property

    Public Property DatePlayed() As Date
        Get
            DatePlayed = m_dtPlayed
        End Get
        Set(ByVal Value As Date)
            m_bChanges = True
            m_dtPlayed = Value
        End Set
    End Property

    Public Property CaddieBib() As String
        Get
            CaddieBib = m_szCaddieBib
        End Get
        Set(ByVal Value As String)
            m_bChanges = True
            m_szCaddieBib = Value
        End Set
    End Property

    Public Property GrossSkins() As Boolean
        Get
            GrossSkins = m_bGrossSkins
        End Get
        Set(ByVal Value As Boolean)
            m_bChanges = True
            m_bGrossSkins = Value
        End Set
    End Property

    Public Property NetSkins() As Boolean
        Get
            NetSkins = m_bNetSkins
        End Get
        Set(ByVal Value As Boolean)
            m_bChanges = True
            m_bNetSkins = Value
        End Set
    End Property

    Public ReadOnly Property Cut() As Boolean
        Get
            Cut = m_bCut
        End Get
    End Property

    Public Property CaddieRequest() As TPPCaddieRequest
        Get
            CaddieRequest = m_nCaddieRequest
        End Get
        Set(ByVal Value As TPPCaddieRequest)
            m_bChanges = True
            m_nCaddieRequest = Value
        End Set
    End Property

    ''' <summary>
    ''' Finds or creates the tournament tee that matches the course tee among the tournament's
    ''' courses. Assigning through the TournamentTee property, rather than the field, records the
    ''' tee ID and raises the dirty flag. When no tee is returned, the current tee is left
    ''' unchanged.
    ''' </summary>
    Public Sub SetCourseTee(ByVal objCourseTee As CCourseTee)
        Dim objTournamentTee As CTournamentTee
        objTournamentTee = modTPPUtilityFunctions.FindOrCreateTournamentTee( _
                Tournament.Courses(), objCourseTee)
        If Not objTournamentTee Is Nothing Then
            TournamentTee = objTournamentTee
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as SetCourseTee, but the result goes to the second tee, whose setter silently
    ''' ignores it unless the round is longer than 18 holes.
    ''' </summary>
    Public Sub SetCourseTee36(ByVal objCourseTee As CCourseTee)
        Dim objTournamentTee As CTournamentTee
        objTournamentTee = modTPPUtilityFunctions.FindOrCreateTournamentTee( _
                Tournament.Courses(), objCourseTee)
        If Not objTournamentTee Is Nothing Then
            TournamentTee36 = objTournamentTee
        End If
    End Sub

    Public ReadOnly Property TournamentTeeID() As Integer
        Get
            TournamentTeeID = m_nTeeID
        End Get
    End Property

    Public ReadOnly Property TournamentTeeID36() As Integer
        Get
            TournamentTeeID36 = m_nTee36ID
        End Get
    End Property
    ''' <summary>
    ''' Loads the tee on first access from m_nTeeID; an ID of 0 or below means no tee, and the
    ''' getter then returns Nothing.
    ''' </summary>
    Public Property TournamentTee() As CTournamentTee
        Get
            If m_objTournamentTee Is Nothing Then
                If m_nTeeID > 0 Then
                    m_objTournamentTee = Tournament.Courses.FindTee(m_nTeeID)
                End If
            End If
            Return m_objTournamentTee
        End Get
        Set(ByVal Value As CTournamentTee)
            ' Assigning Nothing is ignored, so a tee cannot be cleared through this setter and the
            ' dirty flag stays as it was.
            If Not Value Is Nothing Then
                m_bChanges = True
                m_objTournamentTee = Value
                m_nTeeID = Value.ID
            End If
        End Set
    End Property

    Public Property TournamentTee36() As CTournamentTee
        Get
            If m_objTournamentTee36 Is Nothing Then
                If m_nTee36ID > 0 Then
                    m_objTournamentTee36 = Tournament.Courses.FindTee(m_nTee36ID)
                End If
            End If
            Return m_objTournamentTee36
        End Get
        Set(ByVal Value As CTournamentTee)
            ' Needs TournamentRound to resolve. For example, a RoundLength of 18 leaves the second
            ' tee unchanged, while 36 stores it and its ID.
            If Not Value Is Nothing AndAlso Me.TournamentRound.RoundLength > 18 Then
                m_bChanges = True
                m_objTournamentTee36 = Value
                m_nTee36ID = Value.ID
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored handicap without recalculating; it changes only through
    ''' SetCourseHandicap, LoadValues or the output of Update.
    ''' </summary>
    Public Function CourseHandicap() As Integer
        Return m_nCH
    End Function

    ''' <summary>
    ''' Only takes effect in the database; m_nCH is not changed until Update returns the recomputed
    ''' handicap.
    ''' </summary>
    Public Property CourseHandicapOverrideValue() As Integer
        Get
            Return m_nCHOverrideValue
        End Get
        Set(value As Integer)
            m_bChanges = True
            m_nCHOverrideValue = value
        End Set
    End Property

    Public Property CourseHandicapOverride() As Boolean
        Get
            Return m_bCHOverride
        End Get
        Set(value As Boolean)
            ' Unlike the other setters, this one raises the dirty flag only when the flag actually
            ' changes, e.g. setting True twice marks changes only once.
            If value <> m_bCHOverride Then
                m_bChanges = True
            End If
            m_bCHOverride = value
        End Set
    End Property
    Public Function CourseHandicapRaw() As Integer
        Return m_nCHRaw
    End Function
    ''' <summary>
    ''' Sets the handicap without raising the dirty flag, so the value is not sent back on the next
    ''' Update.
    ''' </summary>
    Friend Sub SetCourseHandicap(ByVal nCH As Integer)
        m_nCH = nCH
    End Sub
    Friend Sub SetCourseHandicapRaw(ByVal nCH As Integer)
        m_nCHRaw = nCH
    End Sub
    Public Property HandicapIndex() As Decimal
        Get
            HandicapIndex = m_decHI
        End Get
        Set(ByVal Value As Decimal)
            m_bChanges = True
            m_decHI = Value
        End Set
    End Property

    Public Property ReturnSequence() As Integer
        Get
            ReturnSequence = m_nReturnSequence
        End Get
        Set(ByVal Value As Integer)
            m_bChanges = True
            m_nReturnSequence = Value
        End Set
    End Property

    ''' <summary>
    ''' Asks the database for this row's return sequence through an input/output parameter and
    ''' stores the result directly in the field. Unlike the ReturnSequence setter, it does not raise
    ''' the dirty flag. It requires m_nID to be the ID of a saved row.
    ''' </summary>
    Public Sub SetReturnSequence()
        Try
            Dim objCommand As New SqlClient.SqlCommand("TournamentPlayerRoundSetReturnSequence")
            With objCommand
                With .Parameters
                    .Add("@nPlayerRoundID", m_nID)
                    .Add("@nReturnSequence", SqlDbType.Int)
                End With

                With .Parameters("@nReturnSequence")
                    .Direction = ParameterDirection.InputOutput
                    ' The procedure receives 0 as the input value and returns the sequence in the
                    ' same parameter.
                    .Value = 0
                End With

                TPPDatabase.ExecuteStoredProc(objCommand)
                m_nReturnSequence = .Parameters("@nReturnSequence").Value

            End With
        Catch ex As Exception
            ' Wraps any failure, database or conversion, in the business-layer exception type so
            ' callers handle one exception type.
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    ' ************************************************************************* 
    '  CTournamentPlayerRound
    ' ************************************************************************* 

    Friend Sub New(Optional ByVal objTournament As CTournament = Nothing, _
                   Optional ByVal objTournamentRound As CTournamentRound = Nothing, _
                   Optional ByVal objTournamentPlayer As CTournamentPlayer = Nothing)

        ' Only the object references are stored; the ID fields stay 0 until LoadValues or the Set
        ' methods fill them.
        m_objTournament = objTournament
        m_objTournamentPlayer = objTournamentPlayer
        m_objTournamentRound = objTournamentRound
    End Sub

    ' ************************************************************************* 
    '  Dispose
    ' ************************************************************************* 

    Public Sub Dispose()
        ' Releases the cached parent and tee references; IDs, scores and flags stay in place.
        m_objTournament = Nothing
        m_objTournamentPlayer = Nothing
        m_objTournamentRound = Nothing
        m_objTournamentTee = Nothing
    End Sub

    ' ************************************************************************* 
    ' Update 
    ' ************************************************************************* 
    Public Sub Update()
        Try
            ' Skips the database round trip entirely when nothing has been marked as changed since
            ' the last load or Update.
            If m_bChanges = True Then
                Dim objCommand As New SqlClient.SqlCommand("TournamentPlayerRoundUpdate")
                With objCommand
                    With .Parameters
                        ' m_nID identifies the row to update, and every persisted column is sent
                        ' on each call, not just the changed ones.
                        .Add("@nTournamentPlayerRoundID", m_nID)
                        .Add("@nTournamentPlayerID", m_nTournamentPlayerID)
                        .Add("@nTournamentRoundID", m_nTournamentRoundID)
                        .Add("@nTournamentTeeID", m_nTeeID)
                        .Add("@nTournamentTeeID36", m_nTee36ID)
                        .Add("@nSide", m_nSide)
                        .Add("@sHandicapIndex", m_decHI)
                        .Add("@sTotalDifferential", m_decTD)
                        .Add("@bCourseHandicapOverride", m_bCHOverride)
                        .Add("@nCourseHandicapOverrideValue", m_nCHOverrideValue)
                        .Add("@nESCScore", m_nESCScore)
                        .Add("@nGrossScore", m_nGrossScore)
                        .Add("@nGrossScoreFront9", m_nGrossScoreFront)
                        .Add("@nGrossScoreBack9", m_nGrossScoreBack)
                        .Add("@nNetScore", m_nNetScore)
                        .Add("@nNetScoreFront9", m_nNetScoreFront)
                        .Add("@nNetScoreBack9", m_nNetScoreBack)
                        .Add("@dtDatePlayed", m_dtPlayed)
                        .Add("@szCaddieBib", m_szCaddieBib)
                        .Add("@bGrossSkins", m_bGrossSkins)
                        .Add("@bNetSkins", m_bNetSkins)
                        .Add("@nCaddieRequest", m_nCaddieRequest)
                        .Add("@sScheid", m_decScheid)
                        .Add("@bCut", m_bCut)
                        .Add("@nStatusID", m_nStatusID)
                        .Add("@nReturnSequence", m_nReturnSequence)
                        .Add("@bPostedToCALSAVIA", m_bPostedToCALSAVIA)
                        .Add("@bVerified", m_bVerified)
                        ' These two are output-only parameters; the procedure supplies both
                        ' handicaps and this class never sends them.
                        .Add("@nCourseHandicap", SqlDbType.Int)
                        .Add("@nCourseHandicapRaw", SqlDbType.Int)
                    End With
                    .Parameters("@nCourseHandicap").Direction = ParameterDirection.Output
                    .Parameters("@nCourseHandicapRaw").Direction = ParameterDirection.Output
                    ' Scores and the cut flag are sent and also read back, so the procedure can
                    ' return different values and those replace the values set on this object.
                    .Parameters("@nGrossScore").Direction = ParameterDirection.InputOutput
                    .Parameters("@nGrossScoreFront9").Direction = ParameterDirection.InputOutput
                    .Parameters("@nGrossScoreBack9").Direction = ParameterDirection.InputOutput
                    .Parameters("@nNetScore").Direction = ParameterDirection.InputOutput
                    .Parameters("@nNetScoreFront9").Direction = ParameterDirection.InputOutput
                    .Parameters("@nNetScoreBack9").Direction = ParameterDirection.InputOutput
                    .Parameters("@bCut").Direction = ParameterDirection.InputOutput

                    TPPDatabase.ExecuteStoredProc(objCommand)

                    ' A NULL handicap becomes 999, the same value LoadValues uses by default; a
                    ' NULL score becomes gc_nNoScore and a NULL cut becomes False.
                    m_nCH = SQLServer.NullToValue(.Parameters("@nCourseHandicap").Value, 999D)
                    m_nCHRaw = SQLServer.NullToValue(.Parameters("@nCourseHandicapRaw").Value, 999D)
                    m_nGrossScore = SQLServer.NullToValue(.Parameters("@nGrossScore").Value, gc_nNoScore)
                    m_nGrossScoreFront = SQLServer.NullToValue(.Parameters("@nGrossScoreFront9").Value, gc_nNoScore)
                    m_nGrossScoreBack = SQLServer.NullToValue(.Parameters("@nGrossScoreBack9").Value, gc_nNoScore)
                    m_nNetScore = SQLServer.NullToValue(.Parameters("@nNetScore").Value, gc_nNoScore)
                    m_nNetScoreFront = SQLServer.NullToValue(.Parameters("@nNetScoreFront9").Value, gc_nNoScore)
                    m_nNetScoreBack = SQLServer.NullToValue(.Parameters("@nNetScoreBack9").Value, gc_nNoScore)
                    m_bCut = SQLServer.NullToValue(.Parameters("@bCut").Value, False)
                    ' The command is disposed only on the success path, after every output value
                    ' has been read.
                    .Dispose()

                    ' Cleared last, so if the procedure or any conversion throws, the flag stays
                    ' True and a later Update sends the fields again.
                    m_bChanges = False

                End With

            End If
        Catch ex As Exception
            ' Wraps any failure in TPPBusinessLayerException, matching SetReturnSequence.
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub


    ' ************************************************************************* 
    '  LoadValues
    ' ************************************************************************* 

    Protected Friend Sub LoadValues(ByVal nID As Integer, _
                                    ByVal nTournamentPlayerID As Integer, _
                                    ByVal nTournamentRoundID As Integer, _
                                    ByVal nTournamentTeeID As Integer, _
                                    ByVal nTournamentTeeID36 As Integer, _
                                    ByVal nSide As TPPSide, _
                                    ByVal nReturnSequence As Integer, _
                                    ByVal bCourseHandicapOverride As Boolean, _
                                    ByVal nCourseHandicapOverrideValue As Integer, _
                                    Optional ByVal decHandicapIndex As Decimal = gc_decNoIndex, _
                                    Optional ByVal decTotalDifferential As Decimal = gc_decNoDiff, _
                                    Optional ByVal nCourseHandicap As Integer = 999, _
                                    Optional ByVal nCourseHandicapRaw As Integer = 999, _
                                    Optional ByVal nESCScore As Integer = gc_nNoScore, _
                                    Optional ByVal nGrossScore As Integer = gc_nNoScore, _
                                    Optional ByVal nGrossScoreFront9 As Integer = gc_nNoScore, _
                                    Optional ByVal nGrossScoreBack9 As Integer = gc_nNoScore, _
                                    Optional ByVal nNetScore As Integer = gc_nNoScore, _
                                    Optional ByVal nNetScoreFront9 As Integer = gc_nNoScore, _
                                    Optional ByVal nNetScoreBack9 As Integer = gc_nNoScore, _
                                    Optional ByVal dtDatePlayed As Date = #12/31/1899#, _
                                    Optional ByVal szCaddieBib As String = Nothing, _
                                    Optional ByVal bGrossSkins As Boolean = False, _
                                    Optional ByVal bNetSkins As Boolean = False, _
                                    Optional ByVal nCaddieRequest As TPPCaddieRequest = TPPCaddieRequest.Walk, _
                                    Optional ByVal decScheid As Decimal = 999D, _
                                    Optional ByVal bCut As Boolean = False, _
                                    Optional ByVal nStatusID As TPPStatus = TPPStatus.Active, _
                                    Optional ByVal bPostedToCALSAVIA As Boolean = False, _
                                    Optional ByVal bVerified As Boolean = False)
        ' Copies every value straight into the fields without raising the dirty flag, so a freshly
        ' loaded object does not write back on Update. Parent and tee objects are not loaded here;
        ' the getters resolve them from these IDs on first use. Omitted optional arguments leave
        ' their sentinel defaults: 999 for both handicaps and Scheid, gc_nNoScore for the scores,
        ' gc_decNoIndex and gc_decNoDiff for the index and differential.
        m_nID = nID
        m_nCH = nCourseHandicap
        m_nTournamentPlayerID = nTournamentPlayerID
        m_nTournamentRoundID = nTournamentRoundID
        m_nTeeID = nTournamentTeeID
        m_nTee36ID = nTournamentTeeID36
        m_nSide = nSide
        m_decHI = decHandicapIndex
        m_decTD = decTotalDifferential
        m_nESCScore = nESCScore
        m_nGrossScore = nGrossScore
        m_nGrossScoreFront = nGrossScoreFront9
        m_nGrossScoreBack = nGrossScoreBack9
        m_nNetScore = nNetScore
        m_nNetScoreFront = nNetScoreFront9
        m_nNetScoreBack = nNetScoreBack9
        m_dtPlayed = dtDatePlayed
        m_szCaddieBib = szCaddieBib
        m_bGrossSkins = bGrossSkins
        m_bNetSkins = bNetSkins
        m_nCaddieRequest = nCaddieRequest
        m_decScheid = decScheid
        m_bCut = bCut
        m_nStatusID = nStatusID
        m_nReturnSequence = nReturnSequence
        m_nCHRaw = nCourseHandicapRaw
        m_bPostedToCALSAVIA = bPostedToCALSAVIA
        m_bVerified = bVerified
        m_nCHOverrideValue = nCourseHandicapOverrideValue
        m_bCHOverride = bCourseHandicapOverride
    End Sub

    '********************************************************************
    '
    ' Hole Scores
    '
    '********************************************************************


    Public Property Holes() As CHoleScores
        Get
            ' Queries the database on every read, with no caching. The integer row ID is appended
            ' to the function call, e.g. ID 57 gives "SELECT * FROM
            ' dbo.TournamentPlayerRoundHoleList(57)".
            Dim strSQL As New StringBuilder
            Dim dtHoleScores As DataTable
            With strSQL
                .Append("SELECT * FROM dbo.TournamentPlayerRoundHoleList(")
                .Append(m_nID)
                .Append(")")

                dtHoleScores = TPPDatabase.PopulateDataTable(.ToString)

                ' Returns a new CHoleScores on each access, so edits to it are saved only when the
                ' object is assigned back through the setter.
                Return New CHoleScores(dtHoleScores)
            End With
        End Get
        Set(ByVal Value As CHoleScores)
            ' When Value is Nothing, strScore stays Nothing and that is what the parameter
            ' receives.
            Dim strScore As String
            If Not Value Is Nothing Then
                ' ScoreString(False) turns the hole scores into the single text value the stored
                ' procedure expects.
                strScore = Value.ScoreString(False)
            End If

            ' Writes immediately, independently of Update and the dirty flag, and any exception
            ' here propagates without the business-layer wrapping used elsewhere.
            Dim objCommand As New SqlClient.SqlCommand("TournamentPlayerRoundHolesUpdate")
            With objCommand
                With .Parameters
                    .Add("@nTournamentPlayerRoundID", m_nID)
                    .Add("@szHoleScore", SqlDbType.Text)
                End With
                .Parameters("@szHoleScore").Value = strScore
                TPPDatabase.ExecuteStoredProc(objCommand)
            End With
        End Set
    End Property

End Class
