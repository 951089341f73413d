Imports System.Text
Imports GARMEREX.TPP.Infrastructure

Imports System.Data
Imports System.Data.SqlClient 
Imports GARMEREX.Infrastructure.ADO.SQLServer


''' <summary>
''' One round of a tournament. Most members read the parent tournament, so it must be set before tee
''' setters, DescriptionComputed, Update, IsUnique or the ID-based LoadValues are used.
''' </summary>
Public Class CTournamentRound

#Region "Declarations"
    Private m_nID As Integer
    'ID of this round
    Private m_nRound As Integer
    'Round to play in tournament (1,3,4, etc...1st/2nd round... 3rd round .... 4th round...)
    Private m_objMenTee As CTournamentTee
    'Men's Tournament Tee being used for this round
    Private m_objWomenTee As CTournamentTee
    'Women's Tournament Tee being used for this round
    Private m_nMenSide As TPPSide
    'Side used for this tournament round
    Private m_nWomenSide As TPPSide
    'Side used for this tournament round
    Private m_nRoundLength As TPPRoundLengths
    'The number of holes played for this round of tournament play
    Private m_nRoundType As TPPRoundTypes
    'How we proceed from this round
    Private m_szDescription As String
    'Describe this round: (i.e. Qualifying Round, only 1 match to be played)
    Private m_decHiLowMen As Decimal
    Private m_decHIHighMen As Decimal
    Private m_decHiLowWomen As Decimal
    Private m_decHIHighWomen As Decimal
    Private m_dtPlayBegin As Date
    'First Date this round of play can be played
    Private m_dtPlayEnd As Date
    'Last Date this round of play can be played
    Private m_objTournament As CTournament
    ''' <summary>
    ''' Read and saved only when m_nRoundLength is HolesOther.
    ''' </summary>
    Private m_nRoundLengthOther As Integer
    'if 18/9 holes is not enough, we use this value to specify required holes number
#End Region

#Region "Cup Match Options Declarations"

    ''' <summary>
    ''' Cup match options are saved by their own procedure after the round row. They are not part of
    ''' TournamentRoundUpdate.
    ''' </summary>
    Private m_bCupMatchPlayer As Boolean
    Private m_nCupMatchCount As Integer
    Private m_nCupMatchInterval As Integer
    Private m_nCupMatchTee As Integer
    Private m_dtCupMatchTime As Date
    Private m_decCupMatchPointsWin As Decimal
    Private m_decCupMatchPointsLoss As Decimal
    Private m_decCupMatchPointsTie As Decimal

#End Region

#Region " Property Methods "

    ''' <summary>
    ''' Lets the parent re-attach this round. Most members read the tournament reference.
    ''' </summary>
    Friend Sub SetTournament(ByVal obj As CTournament)
        m_objTournament = obj
    End Sub

    ''' <summary>
    '''     This function Returns a reference of the oTournament Object
    ''' </summary>
    ''' <returns>Reference of oTournament Object</returns>
    Public Function Tournament() As CTournament
        Return m_objTournament
    End Function

    ''' <summary>
    ''' Only code in the same assembly can set the key. TournamentRoundID gives public callers read
    ''' access.
    ''' </summary>
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

    Public ReadOnly Property TournamentRoundID() As Integer
        Get
            Return m_nID
        End Get
    End Property

    Public Property CupMatchPlayer() As Boolean
        Get
            Return m_bCupMatchPlayer
        End Get
        Set(ByVal Value As Boolean)
            m_bCupMatchPlayer = Value
        End Set
    End Property

    Public Property CupMatchCount() As Integer
        Get
            Return m_nCupMatchCount
        End Get
        Set(ByVal Value As Integer)
            m_nCupMatchCount = Value
        End Set
    End Property

    Public Property CupMatchTime() As Date
        Get
            Return m_dtCupMatchTime
        End Get
        Set(ByVal Value As Date)
            m_dtCupMatchTime = Value
        End Set
    End Property

    Public Property CupMatchInterval() As Integer
        Get
            Return m_nCupMatchInterval
        End Get
        Set(ByVal Value As Integer)
            m_nCupMatchInterval = Value
        End Set
    End Property

    Public Property CupMatchTee() As Integer
        Get
            Return m_nCupMatchTee
        End Get
        Set(ByVal Value As Integer)
            m_nCupMatchTee = Value
        End Set
    End Property

    Public Property CupMatchPointsWin() As Decimal
        Get
            Return m_decCupMatchPointsWin
        End Get
        Set(ByVal Value As Decimal)
            m_decCupMatchPointsWin = Value
        End Set
    End Property

    Public Property CupMatchPointsLoss() As Decimal
        Get
            Return m_decCupMatchPointsLoss
        End Get
        Set(ByVal Value As Decimal)
            m_decCupMatchPointsLoss = Value
        End Set
    End Property

    Public Property CupMatchPointsTie() As Decimal
        Get
            Return m_decCupMatchPointsTie
        End Get
        Set(ByVal Value As Decimal)
            m_decCupMatchPointsTie = Value
        End Set
    End Property

    Public Property RoundType() As TPPRoundTypes
        Get
            Return m_nRoundType
        End Get
        Set(ByVal Value As TPPRoundTypes)
            m_nRoundType = Value
        End Set
    End Property

    Public Property Round() As Integer
        Get
            Return m_nRound
        End Get
        Set(ByVal Value As Integer)
            m_nRound = Value
        End Set
    End Property

    Public Property SideMen() As TPPSide
        Get
            Return m_nMenSide
        End Get
        Set(ByVal Value As TPPSide)
            m_nMenSide = Value
        End Set
    End Property

    Public Property SideWomen() As TPPSide
        Get
            Return m_nWomenSide
        End Get
        Set(ByVal Value As TPPSide)
            m_nWomenSide = Value
        End Set
    End Property

    Public Property RoundLength() As TPPRoundLengths
        Get
            Return m_nRoundLength
        End Get
        Set(ByVal Value As TPPRoundLengths)
            m_nRoundLength = Value
        End Set
    End Property

    ''' <summary>
    ''' For the standard lengths this returns the enum value itself, so it is a hole count only if
    ''' those enum values equal their hole counts.
    ''' </summary>
    Public Property RoundLengthOther() As Integer
        Get
            Select Case m_nRoundLength
                Case TPPRoundLengths.HolesOther
                    RoundLengthOther = m_nRoundLengthOther
                Case Else
                    RoundLengthOther = CInt(m_nRoundLength)
            End Select
        End Get
        Set(ByVal Value As Integer)
            ' Writes are dropped unless RoundLength is already HolesOther, so set RoundLength
            ' first.
            If m_nRoundLength = TPPRoundLengths.HolesOther Then
                m_nRoundLengthOther = Value
            End If
        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_szDescription
        End Get
        Set(ByVal Value As String)
            m_szDescription = Value
        End Set
    End Property

    Public Property HandicapIndexLowMen() As Decimal
        Get
            Return m_decHiLowMen
        End Get
        Set(ByVal Value As Decimal)
            m_decHiLowMen = Value
        End Set
    End Property

    Public Property HandicapIndexLowWomen() As Decimal
        Get
            Return m_decHiLowWomen
        End Get
        Set(ByVal Value As Decimal)
            m_decHiLowWomen = Value
        End Set
    End Property

    Public Property HandicapIndexHighMen() As Decimal
        Get
            Return m_decHIHighMen
        End Get
        Set(ByVal Value As Decimal)
            m_decHIHighMen = Value
        End Set
    End Property

    Public Property HandicapIndexHighWomen() As Decimal
        Get
            Return m_decHIHighWomen
        End Get
        Set(ByVal Value As Decimal)
            m_decHIHighWomen = Value
        End Set
    End Property

    Public Property DatePlayedBegin() As Date
        Get
            Return m_dtPlayBegin
        End Get
        Set(ByVal Value As Date)
            m_dtPlayBegin = Value
        End Set
    End Property

    Public Property DatePlayedEnd() As Date
        Get
            Return m_dtPlayEnd
        End Get
        Set(ByVal Value As Date)
            m_dtPlayEnd = Value
        End Set
    End Property

    ''' <summary>
    '''     Retrieves or sets a reference to the tee object that is used for
    '''     the mens play in the tournament round
    ''' </summary>
    ''' <remarks>An object variable of type CTournamentTee</remarks>
    Public Property TeeMen() As CTournamentTee
        Get
            Return m_objMenTee
        End Get
        Set(ByVal Value As CTournamentTee)
            ' A women-only tournament always clears the men's tee. Otherwise a Nothing value is
            ' ignored, so this setter cannot clear a tee that is already set.
            If m_objTournament.Gender <> TPPGender.Female Then
                If Not Value Is Nothing Then
                    m_objMenTee = Value
                End If
            Else
                m_objMenTee = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    '''     Retrieves or sets a reference to the tee object that is used for
    '''     the womens play in the tournament round
    ''' </summary>
    ''' <remarks>An object variable of type CTournamentTee</remarks>
    Public Property TeeWomen() As CTournamentTee
        Get
            Return m_objWomenTee
        End Get
        Set(ByVal Value As CTournamentTee)
            ' A men-only tournament always clears the women's tee. Otherwise a Nothing value is
            ' ignored, as in TeeMen.
            If m_objTournament.Gender <> TPPGender.Male Then
                If Not Value Is Nothing Then
                    m_objWomenTee = Value
                End If
            Else
                m_objWomenTee = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    '''     Retrieves a string that the UI whould display for this round of play
    ''' </summary>
    ''' <remarks>A string</remarks>
    Public ReadOnly Property DescriptionComputed() As String
        Get
            Dim s As New StringBuilder
            Dim nFirstRoundOrder As Integer
            Dim nThisRoundOrder As Integer
            Dim objRounds As CTournamentRounds
            ' In match play the name comes from this round's position among all rounds, not from
            ' m_nRound.
            Select Case m_nRoundType
                Case TPPRoundTypes.Match
                    objRounds = m_objTournament.Rounds
                    ' Index of the last round in the collection, which is named the Final.
                    nFirstRoundOrder = objRounds.Count - 1
                    ' The name depends on where this round's ID sits in the parent's Rounds
                    ' collection, so it changes as rounds are added or removed.
                    nThisRoundOrder = objRounds.IndexOf(m_nID)
                    ' Counts how many rounds come after this one. Example: with 5 rounds, the
                    ' round at index 1 gives 4 - 1 = 3 and is named "Round of 16".
                    Select Case nFirstRoundOrder - nThisRoundOrder
                        Case 0
                            s.Append("Final")
                        Case 1
                            s.Append("Semifinal")
                        Case 2
                            s.Append("Quarterfinal")
                        Case Else
                            s.Append("Round of ")
                            ' The 2 ^ operator yields a Double. Three rounds before the Final
                            ' gives 2 ^ 4 = 16 players.
                            s.Append(2 ^ (nFirstRoundOrder - nThisRoundOrder + 1))
                    End Select
                ' Rounds that are not match play are named by their round number, not their
                ' position.
                Case Else
                    s.Append("Round ")
                    s.Append(m_nRound)
            End Select
            Return s.ToString
        End Get
    End Property

#End Region

    'Parent modules can create modRoundObject and free child collection
    Friend Sub New(ByVal objTournament As CTournament)
        ' The parent must be supplied here because the members that read it do not check for
        ' Nothing.
        m_objTournament = objTournament
    End Sub

    ''' <summary>
    ''' Drops the parent and tee references. After this, Tournament returns Nothing, and members
    ''' that read the tournament, such as the tee setters, DescriptionComputed, Update and IsUnique,
    ''' fail.
    ''' </summary>
    Public Sub Dispose()
        m_objTournament = Nothing
        m_objMenTee = Nothing
        m_objWomenTee = Nothing
    End Sub

    ''' <summary>
    ''' Saves in two steps. It first writes the round row, then writes the cup match options with
    ''' the ID that call returns.
    ''' </summary>
    Public Sub Update()
        ' Purpose : This function either updates or inserts a row in the
        '           tournament round table depending on whether or not
        '           the ID property is set.  If the ID is set then the 
        '           row is updated.  If the ID is not set then the row
        '           is created.  If a row is created, this function also 
        '           sets the ID property to the value of the rows primary key.
        Dim cmd As SqlCommand
        Dim parms As SqlParameterCollection
        Dim MenTourTee As Integer
        Dim WomenTourTee As Integer
        'defaults used to set database null value
        Try
            ' Checks uniqueness before saving. A duplicate raises UniqueIndexException, and the
            ' outer Catch then wraps it in TPPBusinessLayerException.
            If IsUnique() Then
                cmd = New SqlCommand("TournamentRoundUpdate")
                ' 0 is the stored value for "no tee", and LoadValues turns 0 back into Nothing.
                If m_objMenTee Is Nothing Then
                    MenTourTee = 0
                Else
                    MenTourTee = m_objMenTee.ID
                End If
                If m_objWomenTee Is Nothing Then
                    WomenTourTee = 0
                Else
                    WomenTourTee = m_objWomenTee.ID
                End If
                With cmd
                    parms = .Parameters
                    parms.Add("@nTournamentRoundID", m_nID)
                    parms.Add("@nTournamentID", m_objTournament.ID)
                    parms.Add("@nRound", m_nRound)
                    parms.Add("@nMenTournamentTeeID", MenTourTee)
                    parms.Add("@nWomenTournamentTeeID", WomenTourTee)
                    parms.Add("@nMenSide", m_nMenSide)
                    parms.Add("@nWomenSide", m_nWomenSide)
                    parms.Add("@nRoundLength", SqlDbType.Int)
                    'Do not write special values to the db, Other value is in nRoundLengthOther szParent field
                    If m_nRoundLength = TPPRoundLengths.HolesOther Then
                        cmd.Parameters("@nRoundLength").Value = m_nRoundLengthOther
                    Else
                        cmd.Parameters("@nRoundLength").Value = m_nRoundLength
                    End If
                    parms.Add("@nRoundType", m_nRoundType)
                    parms.Add("@szDescription", m_szDescription)
                    parms.Add("@sMenHandicapLimitLow", m_decHiLowMen)
                    parms.Add("@nMenHandicapLimitHigh", m_decHIHighMen)
                    parms.Add("@nWomenHandicapLimitLow", m_decHiLowWomen)
                    parms.Add("@nWomenHandicapLimitHigh", m_decHIHighWomen)
                    parms.Add("@dtPlayDateBegin", m_dtPlayBegin)
                    parms.Add("@dtPlayDateEnd", m_dtPlayEnd)
                    parms = Nothing

                    'See if we are updating or inserting
                    .Parameters("@nTournamentRoundID").Direction = ParameterDirection.InputOutput

                    ' The procedure reads the ID as input and returns the saved row's key through
                    ' the InputOutput direction set just above.
                    Dim objCommand As SqlCommand
                    Dim objParameters As SqlParameterCollection
                    Try
                        TPPDatabase.ExecuteStoredProc(cmd)
                        ' The cup match call below is keyed on this ID, so it must run after the
                        ' round row is saved. For a new round, the ID exists only from this point.
                        m_nID = CType(.Parameters("@nTournamentRoundID").Value, Integer)

                        ' CupMatch options - not passed to TournamentRoundUpdate sp
                        objCommand = New SqlCommand("TournamentRoundCupMatch")
                        objParameters = objCommand.Parameters
                        CreateParameter(objParameters, "@nID", SqlDbType.Int, m_nID, ParameterDirection.Input, 0, 0, 0)
                        objParameters = objCommand.Parameters
                        CreateParameter(objParameters, "@bCupMatchPlayers", SqlDbType.Bit, m_bCupMatchPlayer, ParameterDirection.Input, 0, 0, 0)
                        objParameters = objCommand.Parameters
                        CreateParameter(objParameters, "@nCupMatchCount", SqlDbType.Int, m_nCupMatchCount, ParameterDirection.Input, 0, 0, 0)
                        objParameters = objCommand.Parameters
                        ' Only the hour and minute of CupMatchTime are stored. The date part is
                        ' not saved.
                        CreateParameter(objParameters, "@nCupMatchHour", SqlDbType.Int, m_dtCupMatchTime.Hour, ParameterDirection.Input, 0, 0, 0)
                        objParameters = objCommand.Parameters
                        CreateParameter(objParameters, "@nCupMatchMinute", SqlDbType.Int, m_dtCupMatchTime.Minute, ParameterDirection.Input, 0, 0, 0)
                        objParameters = objCommand.Parameters
                        CreateParameter(objParameters, "@nCupMatchInterval", SqlDbType.Int, m_nCupMatchInterval, ParameterDirection.Input, 0, 0, 0)
                        objParameters = objCommand.Parameters
                        CreateParameter(objParameters, "@nCupMatchTee", SqlDbType.Int, m_nCupMatchTee, ParameterDirection.Input, 0, 0, 0)
                        objParameters = objCommand.Parameters
                        ' The cup match points are sent with precision 10 and scale 5.
                        CreateParameter(objParameters, "@decCupMatchPointsWin", SqlDbType.Decimal, m_decCupMatchPointsWin, ParameterDirection.Input, 0, 10, 5)
                        objParameters = objCommand.Parameters
                        CreateParameter(objParameters, "@decCupMatchPointsTie", SqlDbType.Decimal, m_decCupMatchPointsTie, ParameterDirection.Input, 0, 10, 5)
                        objParameters = objCommand.Parameters
                        CreateParameter(objParameters, "@decCupMatchPointsLoss", SqlDbType.Decimal, m_decCupMatchPointsLoss, ParameterDirection.Input, 0, 10, 5)
                        TPPDatabase.ExecuteStoredProc(objCommand)
                    Catch ex As Exception
                        Throw
                    End Try

                    .Dispose()
                End With
                cmd = Nothing
            Else
                ' Thrown inside the outer Try, so callers see it wrapped in
                ' TPPBusinessLayerException.
                Throw New UniqueIndexException("TournamentRound")
            End If
        Catch ex As Exception
            ' Every failure, including the duplicate case, reaches the caller as
            ' TPPBusinessLayerException.
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The round's own ID is passed so a row that matches itself still counts as unique. The key
    ''' checked is the tournament ID plus the round number.
    ''' </summary>
    Public Function IsUnique() As Boolean
        ' Purpose : This function checks for a duplicate index within
        '           the tournament round table.  It returns true if there 
        '           is no duplicate row, or if there is a duplicate row but 
        '           it is the current object instance.  It returns false if 
        '           there is a duplicate row and it is NOT the current object 
        '           instance.
        Dim cmd As SqlCommand
        Dim parms As SqlParameterCollection
        Dim bUnique As Boolean
        Try
            cmd = New SqlCommand("TournamentRoundIsUnique")
            With cmd
                .CommandType = CommandType.StoredProcedure
                parms = .Parameters
                parms.Add("@nTournamentRoundID", m_nID)
                parms.Add("@nTournamentID", m_objTournament.ID)
                parms.Add("@nRound", m_nRound)
                ' This is an output parameter. The initial False is only a placeholder.
                parms.Add("@bUnique", False)
                parms = Nothing
                .Parameters("@bUnique").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(cmd)
                bUnique = CType(.Parameters("@bUnique").Value, Boolean)
                Return bUnique
            End With
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    ''' <summary>
    ''' Fills the fields straight from stored values, bypassing the tee gender rules and the
    ''' RoundLengthOther guard. Tee IDs are looked up in the parent tournament's courses.
    ''' </summary>
    Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal nRound As Integer, ByVal nMenTeeID As Integer, ByVal nWomenTeeID As Integer, ByVal nMenSide As TPPSide, ByVal nWomenSide As TPPSide, ByVal nRoundLength As Integer, ByVal nRoundType As TPPRoundTypes, ByVal szDescription As String, ByVal decHILowMen As Decimal, ByVal decHIHighMen As Decimal, ByVal decHILowWomen As Decimal, ByVal decHIHighWomen As Decimal, ByVal dtPlayBegin As Date, ByVal dtPlayEnd As Date, ByVal bCupMatchPlayer As Boolean, ByVal nCupMatchCount As Integer, ByVal dtCupMatchTime As Date, ByVal nCupMatchInterval As Integer, ByVal nCupMatchTee As Integer, ByVal decCupMatchPointsWin As Decimal, ByVal decCupMatchPointsTie As Decimal, ByVal decCupMatchPointsLoss As Decimal)
        ' Purpose : The purpose of this function is to take a set
        '           of values and set the object instance properties to 
        '           these values.  This is most commonly used after getting
        '           a set of data from a recordset.
        Dim objTourTees As CTournamentCourses = m_objTournament.Courses
        m_nID = nID
        m_nRound = nRound
        ' A tee ID of 0 means no tee, matching what Update writes.
        If nMenTeeID = 0 Then
            m_objMenTee = Nothing
        Else
            m_objMenTee = objTourTees.FindTee(nMenTeeID)
        End If
        If nWomenTeeID = 0 Then
            m_objWomenTee = Nothing
        Else
            m_objWomenTee = objTourTees.FindTee(nWomenTeeID)
        End If
        m_nMenSide = nMenSide
        m_nWomenSide = nWomenSide
        ' Takes a raw hole count, not a TPPRoundLengths value. Any count other than 18, 9 or 36
        ' becomes HolesOther.
        SetRoundLength(nRoundLength)
        m_szDescription = szDescription
        m_decHiLowMen = decHILowMen
        m_decHIHighMen = decHIHighMen
        m_decHiLowWomen = decHILowWomen
        m_decHIHighWomen = decHIHighWomen
        m_dtPlayBegin = dtPlayBegin
        m_dtPlayEnd = dtPlayEnd
        m_nRoundType = nRoundType
        'Cup Match Options
        m_bCupMatchPlayer = bCupMatchPlayer
        m_nCupMatchCount = nCupMatchCount
        m_dtCupMatchTime = dtCupMatchTime
        m_nCupMatchInterval = nCupMatchInterval
        m_nCupMatchTee = nCupMatchTee
        m_decCupMatchPointsWin = decCupMatchPointsWin
        m_decCupMatchPointsTie = decCupMatchPointsTie
        m_decCupMatchPointsLoss = decCupMatchPointsLoss
    End Sub

    'This OverLoaded version of LoadValues accpets Tee OBJECTS instead of Tee IDs
    Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal nRound As Integer, ByVal MenTeeObject As CTournamentTee, ByVal WomenTeeObject As CTournamentTee, ByVal nMenSide As TPPSide, ByVal nWomenSide As TPPSide, ByVal nRoundLength As Integer, ByVal nRoundType As TPPRoundTypes, ByVal szDescription As String, ByVal decHILowMen As Decimal, ByVal decHIHighMen As Decimal, ByVal decHILowWomen As Decimal, ByVal decHIHighWomen As Decimal, ByVal dtPlayBegin As Date, ByVal dtPlayEnd As Date, ByVal bCupMatchPlayer As Boolean, ByVal nCupMatchCount As Integer, ByVal dtCupMatchTime As Date, ByVal nCupMatchInterval As Integer, ByVal nCupMatchTee As Integer, ByVal decCupMatchPointsWin As Decimal, ByVal decCupMatchPointsTie As Decimal, ByVal decCupMatchPointsLoss As Decimal)
        ' Purpose : The purpose of this function is to take a set
        '           of values and set the object instance properties to 
        '           these values.  This is most commonly used after getting
        '           a set of data from a recordset.
        m_nID = nID
        m_nRound = nRound
        ' Assigns the given tee objects without the checks in TeeMen and TeeWomen, so Nothing or a
        ' tee that does not fit the tournament's gender is kept.
        m_objMenTee = MenTeeObject
        m_objWomenTee = WomenTeeObject
        m_nMenSide = nMenSide
        m_nWomenSide = nWomenSide
        SetRoundLength(nRoundLength)
        m_szDescription = szDescription
        m_decHiLowMen = decHILowMen
        m_decHIHighMen = decHIHighMen
        m_decHiLowWomen = decHILowWomen
        m_decHIHighWomen = decHIHighWomen
        m_dtPlayBegin = dtPlayBegin
        m_dtPlayEnd = dtPlayEnd
        m_nRoundType = nRoundType
        'Cup Match Options
        m_bCupMatchPlayer = bCupMatchPlayer
        m_nCupMatchCount = nCupMatchCount
        m_dtCupMatchTime = dtCupMatchTime
        m_nCupMatchInterval = nCupMatchInterval
        m_nCupMatchTee = nCupMatchTee
        m_decCupMatchPointsWin = decCupMatchPointsWin
        m_decCupMatchPointsTie = decCupMatchPointsTie
        m_decCupMatchPointsLoss = decCupMatchPointsLoss
    End Sub

    ''' <summary>
    ''' Any count other than 18, 9 or 36, including 0, becomes HolesOther with that count kept.
    ''' </summary>
    Private Sub SetRoundLength(ByVal nRoundLength As Integer)
        Select Case nRoundLength
            Case 18
                m_nRoundLength = TPPRoundLengths.Holes18
            Case 9
                m_nRoundLength = TPPRoundLengths.Holes9
            Case 36
                m_nRoundLength = TPPRoundLengths.Holes36
            ' The count is kept only here. Standard lengths leave m_nRoundLengthOther at its
            ' previous value.
            Case Else
                m_nRoundLength = TPPRoundLengths.HolesOther
                m_nRoundLengthOther = nRoundLength
        End Select
    End Sub

    ''' <summary>
    ''' Builds the player-round collection for this round only. The other constructor arguments are
    ''' left as Nothing.
    ''' </summary>
    Public Function PlayerRounds() As CTournamentPlayerRounds
        ' Purpose: This function creates and returns a CTournamentPlayerRounds
        '          collection object with all players in this round and empty
        '          PairingID properties.
        Return New CTournamentPlayerRounds(Nothing, Me, Nothing)
    End Function

    ''' <summary>
    ''' Uses this round's ID, so a round that has not been saved yet passes 0. objPlayer must not be
    ''' Nothing.
    ''' </summary>
    Public Function PlayerRounds(ByVal objPlayer As CTournamentPlayer) As CTournamentPlayerRound
        ' Purpose : This function creates and returns a CTournamentPlayerRound
        '           object based on the round ID and player ID properties.
        Return LoadSinglePlayerRoundObject(m_nID, objPlayer.ID)
    End Function

    ''' <summary>
    ''' Same as the player overload, but keyed on the tournament player ID.
    ''' </summary>
    Public Function PlayerRounds(ByVal nTournamentPlayerID As Integer) As CTournamentPlayerRound
        'modified: Added ability to retrieve player round by ID instead of object
        'Purpose: This function creates and returns a CTournamentPlayerRound
        '         object using the round ID and the tournamentplayerID property
        Return LoadSinglePlayerRoundObject(m_nID, nTournamentPlayerID)
    End Function

    ''' <summary>
    ''' Each call creates a new hole location object for this round and the given course.
    ''' </summary>
    Public Function GetHoleLocation(ByVal objTournamentCourse As CTournamentCourse) As CHoleLocations
        ' Purpose : The purpose of this function to is display the player's hole
        '       location in the round after the tournament director enters the scores 
        '       and publishes them
        Return New CHoleLocations(Me, objTournamentCourse)
    End Function

End Class

#Region "Tournament Round Sorting Implenentation"

''' <summary>
''' Implements the sort function for CTournamentRound object
''' </summary>
'--
'Name:           Declarations
'AIP ID:         [29]
'Date Created:   06/26/03
'Reason:         Class Level Declarations
'--
'Params: None
'Returns: None
Public Class CTournamentRoundSort

    Implements IComparer

    '--
    'Name:           IComparer.Compare Implementation
    'AIP ID:         [131]
    'Date Created:   06/26/03
    'Reason:         Sort CTournamentRounds collection
    '--
    'Params: None
    'Returns: None
    Public Overridable Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        Dim arg1 As CTournamentRound = CType(x, CTournamentRound)
        Dim arg2 As CTournamentRound = CType(y, CTournamentRound)

        ' Orders rounds by round number, ascending. Equal numbers compare as equal. Both arguments
        ' must be CTournamentRound instances, or the CType casts fail.
        Return arg1.Round.CompareTo(arg2.Round)

    End Function

End Class

#End Region
