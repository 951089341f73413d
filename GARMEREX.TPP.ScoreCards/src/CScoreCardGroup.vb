' Wraps one pairing group as a scorecard record and exposes its data, mostly as display strings,
' for scorecard output. The constructor stores collections and objects built by the caller (tees,
' group members, player, team and team-member rounds, match) and works out the course and club
' address once. Player-level properties all go through GetFirstPlayer, which caches the first
' group member and, as a side effect, fills the player address that the city and city/state name
' properties read. Several values are built on first read and then cached: the date ranges,
' SelectName and ScorecardTeams. Most getters return Nothing when their source object is missing.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities

''' <summary>
''' One scorecard's view of a tee-time group. Some read-only properties fill cached fields on first
''' read, so results do not follow later changes to the member list, team group or tournament
''' rounds.
''' </summary>
Class CScoreCardGroup
    ' reference to objects created outside group
    Private m_objGroup As GARMEREX.TPP.BusinessLayer.CPairingGroup
    Private m_objTeam As CTeam
    Private m_objFlight As CFlight
    Private m_szName As String
    ''' <summary>
    ''' The previous score strings are returned exactly as the constructor received them, with no
    ''' formatting.
    ''' </summary>
    Private m_szPreviousScore As String
    Private m_szPreviousTeamScore As String
    ''' <summary>
    ''' Cached date-range strings stay Nothing until their property is first read, and are never
    ''' rebuilt after that.
    ''' </summary>
    Private m_szDates As String
    Private m_szStrokePlayDates As String
    Private m_szMatchPlayDates As String
    Private m_objTournament As CTournament
    Private m_objTees As CScoreCardTees
    ''' <summary>
    ''' Players on this card. Item 0 is the player behind every player-level property.
    ''' ScorecardGroupMembers creates an empty list here if the constructor received Nothing.
    ''' </summary>
    Private m_objScorecardGroupMembers As CScorecardGroupMembers
    ''' <summary>
    ''' Built on the first ScorecardTeams call and holds teams keyed by TeamID, not players, despite
    ''' the collection type.
    ''' </summary>
    Private m_objScorecardTeams As CScorecardGroupMembers
    Private m_objPlayerRounds As CTournamentPlayerRounds
    Private m_objTeamRounds As CTeamRounds
    Private m_objCourse As CCourse
    Private m_objClubAddress As CAddress  ' address of club where round is played
    Private m_objMatch As CMatch
    Private m_objTeamMemberRounds As CTeamMemberRounds
    ''' <summary>
    ''' Cache of the first member. The flag below records that the lookup ran, so an empty member
    ''' list is checked only once.
    ''' </summary>
    Private m_objPlayerFirst As CTournamentPlayer
    Private m_bPlayerFirstSet As Boolean
    ''' <summary>
    ''' Address of the first player, assigned only inside GetFirstPlayer, so it is Nothing until
    ''' that method has run.
    ''' </summary>
    Private m_objAddress As CAddress
    ''' <summary>
    ''' Chooses whether tee-time properties read the group's Time36 or Time value.
    ''' </summary>
    Private m_bUse36 As Boolean
    Private m_nPairingPosition As Integer

    ''' <summary>
    ''' An explicit course overrides the course reached through the pairing group. If no course is
    ''' given and there is no group either, the course and club address stay Nothing and every
    ''' course and club property returns Nothing.
    ''' </summary>
    Public Sub New(ByVal objGroup As GARMEREX.TPP.BusinessLayer.CPairingGroup, ByVal bUse36Time As Boolean, ByVal objTeam As CTeam, ByVal objFlight As CFlight, ByVal szPreviousScore As String, ByVal szPreviousTeamScore As String, ByVal objTournament As CTournament, ByVal objScorecardTees As CScoreCardTees, ByVal objGroupMembers As CScorecardGroupMembers, ByVal objPlayerRounds As CTournamentPlayerRounds, ByVal objTeamRounds As CTeamRounds, ByVal objTeamMemberRounds As CTeamMemberRounds, ByVal objMatch As CMatch, ByVal nPairingPosition As Integer, Optional ByVal objCourse As CCourse = Nothing)
        m_objGroup = objGroup
        m_objTeam = objTeam
        m_objFlight = objFlight
        m_szPreviousScore = szPreviousScore
        m_szPreviousTeamScore = szPreviousTeamScore
        m_objTournament = objTournament
        m_objTees = objScorecardTees
        m_objScorecardGroupMembers = objGroupMembers
        m_objPlayerRounds = objPlayerRounds
        m_objTeamRounds = objTeamRounds
        m_objTeamMemberRounds = objTeamMemberRounds
        m_bUse36 = bUse36Time
        m_nPairingPosition = nPairingPosition

        If objCourse Is Nothing Then
            If Not m_objGroup Is Nothing Then
                ' This chain needs the wave, pairing and tournament course all set on a non-null
                ' group.
                m_objCourse = m_objGroup.Wave.Pairing.TournamentCourse.CourseObject
            End If
        Else
            m_objCourse = objCourse
        End If

        m_objMatch = objMatch

        If Not m_objCourse Is Nothing Then
            ' The club address is read once here. Later changes to the course's club are not seen
            ' by ClubAddress or ClubCityState.
            m_objClubAddress = m_objCourse.CourseClub.CourseAddress
        End If

    End Sub


#Region "tournament player properties"

    ''' <summary>
    ''' Returns "Member" or "Guest" from the first player's Member flag, or Nothing when the group
    ''' has no players.
    ''' </summary>
    Public ReadOnly Property MemberStatus() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing Then
                If objPlayer.Player.Member Then
                    Return "Member"
                Else
                    Return "Guest"
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property School() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing Then
                Return objPlayer.School
            End If
        End Get
    End Property

    ''' <summary>
    ''' An age of zero or less counts as unknown and gives Nothing, not "0".
    ''' </summary>
    Public ReadOnly Property Age() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing AndAlso objPlayer.Age > 0 Then
                Return objPlayer.Age.ToString()
            End If
        End Get
    End Property

    Public ReadOnly Property Hometown() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing Then
                Return objPlayer.Hometown
            End If
        End Get
    End Property

    Public ReadOnly Property ProAmStatus() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing Then
                ' Returns the first player's Pro value as text, whatever its ToString gives.
                Return objPlayer.Pro.ToString
            End If
        End Get
    End Property

    ''' <summary>
    ''' Passes the field index (1 to 4 from the properties below) straight to the player's
    ''' OptionalField and gives Nothing when there is no first player.
    ''' </summary>
    Private Function GetOptionalField(ByVal nField As Integer) As String
        Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

        If Not objPlayer Is Nothing Then
            Return objPlayer.Player.OptionalField(nField)
        End If
    End Function

    Public ReadOnly Property OptionalField1() As String
        Get
            Return GetOptionalField(1)
        End Get
    End Property

    Public ReadOnly Property OptionalField2() As String
        Get
            Return GetOptionalField(2)
        End Get
    End Property

    Public ReadOnly Property OptionalField3() As String
        Get
            Return GetOptionalField(3)
        End Get
    End Property

    Public ReadOnly Property OptionalField4() As String
        Get
            Return GetOptionalField(4)
        End Get
    End Property

    ''' <summary>
    ''' Uppercases only the last name. It stays Nothing when there is no player or no last name.
    ''' </summary>
    Public ReadOnly Property NameLastUpper() As String
        Get
            Dim szLast As String = NameLast

            If Not szLast Is Nothing Then
                szLast = szLast.ToUpper
            End If

            Return szLast
        End Get
    End Property

    ''' <summary>
    ''' Builds the full name from the first player's parts, with the last name swapped for its
    ''' uppercase form. The other parts keep their own case.
    ''' </summary>
    Public ReadOnly Property NameFullUpper() As String
        Get
            Dim objPlayer As CTournamentPlayer

            objPlayer = GetFirstPlayer()
            If Not objPlayer Is Nothing Then
                Dim szLast As String = NameLastUpper

                Return CPlayer.BuildNameFull(objPlayer.Prefix, objPlayer.FirstName, objPlayer.MiddleName, szLast, objPlayer.Suffix)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same as NameFullUpper but uses the reverse name builder, still with only the last name
    ''' uppercased.
    ''' </summary>
    Public ReadOnly Property NameReverseUpper() As String
        Get
            Dim objPlayer As CTournamentPlayer

            objPlayer = GetFirstPlayer()
            If Not objPlayer Is Nothing Then
                Dim szLast As String = NameLastUpper

                Return CPlayer.BuildNameReverse(objPlayer.Prefix, objPlayer.FirstName, objPlayer.MiddleName, szLast, objPlayer.Suffix)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Passes only the first name and the uppercased last name to the builder. Prefix, middle name
    ''' and suffix are not used.
    ''' </summary>
    Public ReadOnly Property NameLastUpperFirstInitial() As String
        Get
            Dim objPlayer As CTournamentPlayer

            objPlayer = GetFirstPlayer()
            If Not objPlayer Is Nothing Then
                Dim szLast As String = NameLastUpper

                Return CPlayer.BuildNameLastFirstInitial(objPlayer.FirstName, szLast)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Joins the name and club as "name, club" when both exist, returns whichever one exists
    ''' otherwise, and gives Nothing when neither does. Only Nothing counts as missing: an empty
    ''' club string is still joined.
    ''' </summary>
    Public ReadOnly Property NameFullClubName() As String
        Get
            Dim szName As String = NameFull
            Dim szClubName As String = PlayerClubName

            If Not szName Is Nothing Then
                If Not szClubName Is Nothing Then
                    Return String.Format("{0}, {1}", szName, szClubName)
                Else
                    Return szName
                End If
            Else
                Return szClubName
            End If
        End Get
    End Property

    Public ReadOnly Property NameReverseClubName() As String
        Get
            Dim szName As String = NameReverse
            Dim szClubName As String = PlayerClubName

            If Not szName Is Nothing Then
                If Not szClubName Is Nothing Then
                    Return String.Format("{0}, {1}", szName, szClubName)
                Else
                    Return szName
                End If
            Else
                Return szClubName
            End If
        End Get
    End Property

    ''' <summary>
    ''' m_objAddress is set only by GetFirstPlayer. Reading NameFull on the line before the address
    ''' check is what runs that method, so these two reads must stay in this order or the city/state
    ''' part can be missing.
    ''' </summary>
    Public ReadOnly Property NameFullCityState() As String
        Get
            Dim szCityState As String
            Dim szName As String = NameFull

            If Not m_objAddress Is Nothing Then
                szCityState = m_objAddress.CityState
            End If

            If Not szName Is Nothing Then
                If Not szCityState Is Nothing Then
                    Return String.Format("{0}, {1}", szName, szCityState)
                Else
                    Return szName
                End If
            Else
                Return szCityState
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as NameFullCityState but with the city alone. The NameFull read again comes
    ''' before the address check so the address has been loaded.
    ''' </summary>
    Public ReadOnly Property NameFullCity() As String
        Get
            Dim szCity As String
            Dim szName As String = NameFull

            If Not m_objAddress Is Nothing Then
                szCity = m_objAddress.City
            End If

            If Not szName Is Nothing Then
                If Not szCity Is Nothing Then
                    Return String.Format("{0}, {1}", szName, szCity)
                Else
                    Return szName
                End If
            Else
                Return szCity
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reverse-name form with city and state. NameReverse also goes through GetFirstPlayer, which
    ''' fills m_objAddress before it is read.
    ''' </summary>
    Public ReadOnly Property NameReverseCityState() As String
        Get
            Dim szCityState As String
            Dim szName As String = NameReverse

            If Not m_objAddress Is Nothing Then
                szCityState = m_objAddress.CityState
            End If

            If Not szName Is Nothing Then
                If Not szCityState Is Nothing Then
                    Return String.Format("{0}, {1}", szName, szCityState)
                Else
                    Return szName
                End If
            Else
                Return szCityState
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reverse-name form with city only, following the same null-combining rule as the other name
    ''' and place properties.
    ''' </summary>
    Public ReadOnly Property NameReverseCity() As String
        Get
            Dim szCity As String
            Dim szName As String = NameReverse

            If Not m_objAddress Is Nothing Then
                szCity = m_objAddress.City
            End If

            If Not szName Is Nothing Then
                If Not szCity Is Nothing Then
                    Return String.Format("{0}, {1}", szName, szCity)
                Else
                    Return szName
                End If
            Else
                Return szCity
            End If
        End Get
    End Property

    Public ReadOnly Property NameFull() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing Then
                Return objPlayer.NameFull()
            End If
        End Get
    End Property

    Public ReadOnly Property NameReverse() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing Then
                Return objPlayer.NameReverse()
            End If
        End Get
    End Property

    Public ReadOnly Property NameLastFirstInitial() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing Then
                Return objPlayer.NameLastFirstInitial()
            End If
        End Get
    End Property

    Public ReadOnly Property NameLast() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing Then
                Return objPlayer.LastName
            End If
        End Get
    End Property

    Public ReadOnly Property NameFirst() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing Then
                Return objPlayer.FirstName
            End If
        End Get
    End Property

    ''' <summary>
    ''' A number of zero or less is treated as not assigned and gives Nothing.
    ''' </summary>
    Public ReadOnly Property GARMEREXNumber() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing AndAlso objPlayer.Player.GARMEREXNumber > 0 Then
                Return objPlayer.Player.GARMEREXNumber.ToString()
            End If
        End Get
    End Property

    Public ReadOnly Property LocalNumber() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing AndAlso objPlayer.Player.LocalNumber > 0 Then
                Return objPlayer.Player.LocalNumber.ToString()
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unlike the numeric properties above, the entry number is returned even when it is zero.
    ''' </summary>
    Public ReadOnly Property EntryNumber() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing Then
                Return objPlayer.EntryNumber.ToString
            End If
        End Get
    End Property

    Public ReadOnly Property PlayerClubName() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing Then
                Return objPlayer.ClubName()
            End If
        End Get
    End Property

    ''' <summary>
    ''' Sort sequences of zero or less give Nothing. Only positive values are shown.
    ''' </summary>
    Public ReadOnly Property SortSequence1() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing AndAlso objPlayer.SortSequence(1) > 0 Then
                Return objPlayer.SortSequence(1).ToString()
            End If
        End Get
    End Property

    Public ReadOnly Property SortSequence2() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing AndAlso objPlayer.SortSequence(2) > 0 Then
                Return objPlayer.SortSequence(2).ToString()
            End If
        End Get
    End Property

    Public ReadOnly Property SortSequence3() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing AndAlso objPlayer.SortSequence(3) > 0 Then
                Return objPlayer.SortSequence(3).ToString()
            End If
        End Get
    End Property

    Public ReadOnly Property SortSequence4() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing AndAlso objPlayer.SortSequence(4) > 0 Then
                Return objPlayer.SortSequence(4).ToString()
            End If
        End Get
    End Property

    ''' <summary>
    ''' The alpha sort sequence is returned as stored, including empty values.
    ''' </summary>
    Public ReadOnly Property SortSequenceAlpha1() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing Then
                Return objPlayer.SortSequenceAlpha(1)
            End If
        End Get
    End Property

    Public ReadOnly Property SortSequenceAlpha2() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing Then
                Return objPlayer.SortSequenceAlpha(2)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Looks up the first player's round by TournamentPlayerID in the rounds given to the
    ''' constructor and formats its course handicap with General.CourseHandicapFormat.
    ''' </summary>
    Public ReadOnly Property PlayerCH() As String
        Get
            Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

            If Not objPlayer Is Nothing Then
                Dim objPlayerRound As CTournamentPlayerRound = m_objPlayerRounds.Find(objPlayer.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)

                Return General.CourseHandicapFormat(objPlayerRound.CourseHandicap)
            End If
        End Get
    End Property

#End Region

#Region "Group-level properties"

    ''' <summary>
    ''' The only settable group-level value besides Tees. It starts at the constructor's pairing
    ''' position.
    ''' </summary>
    Public Property PairingPosition() As Integer
        Get
            Return m_nPairingPosition
        End Get
        Set(ByVal Value As Integer)
            m_nPairingPosition = Value
        End Set
    End Property

    ''' <summary>
    ''' Slope of the first card tee on the side played by the first player (see Side). A slope of
    ''' zero or less gives Nothing.
    ''' </summary>
    Public ReadOnly Property TeeSlope() As String
        Get
            Dim objTee As CCourseTee = GetFirstTee()

            If Not objTee Is Nothing Then
                Dim nSlope As Integer = objTee.Slope(Side())

                If nSlope > 0 Then
                    Return nSlope.ToString
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' The rating is formatted "00.0", so 72 gives "72.0" and 9.5 gives "09.5". A rating of zero or
    ''' less gives Nothing.
    ''' </summary>
    Public ReadOnly Property TeeRating() As String
        Get
            Dim objTee As CCourseTee = GetFirstTee()

            If Not objTee Is Nothing Then
                Dim sngRating As Decimal = objTee.Rating(Side())

                If sngRating > 0 Then
                    Return sngRating.ToString("00.0")
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Needs both parts non-empty, so a rating of 72.0 and a slope of 113 give "72.0/113". If
    ''' either part is missing the result is Nothing.
    ''' </summary>
    Public ReadOnly Property TeeRatingSlope() As String
        Get
            Dim szRating As String = TeeRating
            Dim szSlope As String = TeeSlope

            If Not szRating Is Nothing AndAlso szRating.Length > 0 AndAlso Not szSlope Is Nothing AndAlso szSlope.Length > 0 Then
                Return String.Format("{0}/{1}", szRating, szSlope)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Describes the match sides as "A vs. B". An active side shows its player's reverse name, or
    ''' its team's full-name list joined with " / ". A side with any other status shows the status
    ''' enum's name. If one side yields Nothing, the other side's text is returned alone.
    ''' </summary>
    Public ReadOnly Property MatchContestants() As String
        Get
            If Not m_objMatch Is Nothing Then
                Dim szA As String
                Dim szB As String

                ' The flight group's Players flag decides between player and team contestants.
                ' This needs the match group round, match group, flight and flight group to be
                ' set.
                If m_objMatch.MatchGroupRound.MatchGroup.Flight.FlightGroup.Players Then
                    Select Case m_objMatch.AStatus
                        Case TPPMatchContestantStatus.Active
                            If Not m_objMatch.ATournamentPlayer Is Nothing Then
                                szA = m_objMatch.ATournamentPlayer.NameReverse()
                            End If
                        Case Else
                            szA = m_objMatch.AStatus.ToString()
                    End Select
                    Select Case m_objMatch.BStatus
                        Case TPPMatchContestantStatus.Active
                            If Not m_objMatch.BTournamentPlayer Is Nothing Then
                                szB = m_objMatch.BTournamentPlayer.NameReverse()
                            End If
                        Case Else
                            szB = m_objMatch.BStatus.ToString()
                    End Select
                Else
                    Select Case m_objMatch.AStatus
                        Case TPPMatchContestantStatus.Active
                            If Not m_objMatch.ATeam Is Nothing Then
                                szA = m_objMatch.ATeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                            End If
                        Case Else
                            szA = m_objMatch.AStatus.ToString()
                    End Select
                    Select Case m_objMatch.BStatus
                        Case TPPMatchContestantStatus.Active
                            If Not m_objMatch.BTeam Is Nothing Then
                                szB = m_objMatch.BTeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
                            End If
                        Case Else
                            szB = m_objMatch.BStatus.ToString()
                    End Select
                End If

                ' An active side whose player or team is Nothing leaves its text Nothing. When
                ' both sides are Nothing the property returns Nothing.
                If szA Is Nothing Then
                    Return szB
                Else
                    If szB Is Nothing Then
                        Return szA
                    Else
                        Return String.Format("{0} vs. {1}", szA, szB)
                    End If
                End If


            End If
        End Get
    End Property

    ''' <summary>
    ''' The range covers every round of the tournament, stroke and match alike. It is computed from
    ''' m_objTournament on first read and then cached.
    ''' </summary>
    Public ReadOnly Property TournamentDates() As String
        Get
            If m_szDates Is Nothing Then
                Dim dtMin As Date
                Dim dtMax As Date
                Dim objRounds As CTournamentRounds = m_objTournament.Rounds()

                DatesMinMax(dtMin, dtMax, objRounds, True, True)
                m_szDates = DatesFormatRange(dtMin, dtMax)
            End If

            Return m_szDates
        End Get
    End Property

    Public ReadOnly Property StrokePlayDates() As String
        Get
            If m_szStrokePlayDates Is Nothing Then
                Dim dtMin As Date
                Dim dtMax As Date
                Dim objRounds As CTournamentRounds = m_objTournament.Rounds()

                ' Stroke-only means every round whose type is not Match, so any non-match round
                ' type is counted.
                DatesMinMax(dtMin, dtMax, objRounds, True, False)
                m_szStrokePlayDates = DatesFormatRange(dtMin, dtMax)
            End If

            Return m_szStrokePlayDates
        End Get
    End Property

    Public ReadOnly Property MatchPlayDates() As String
        Get
            If m_szMatchPlayDates Is Nothing Then
                Dim dtMin As Date
                Dim dtMax As Date
                Dim objRounds As CTournamentRounds = m_objTournament.Rounds

                ' Match-only range. Cached independently of the other two date strings.
                DatesMinMax(dtMin, dtMax, objRounds, False, True)
                m_szMatchPlayDates = DatesFormatRange(dtMin, dtMax)
            End If

            Return m_szMatchPlayDates
        End Get
    End Property

    Public ReadOnly Property ClubAddress() As String
        Get
            If Not m_objClubAddress Is Nothing Then
                Return m_objClubAddress.Address()
            End If
        End Get
    End Property

    Public ReadOnly Property ClubCityState() As String
        Get
            If Not m_objClubAddress Is Nothing Then
                Return m_objClubAddress.CityState()
            End If
        End Get
    End Property

    Public ReadOnly Property ClubCourseName() As String
        Get
            If Not m_objCourse Is Nothing Then
                Return m_objCourse.CourseClub.Name
            End If
        End Get
    End Property

    Public ReadOnly Property CourseAndClubName() As String
        Get
            If Not m_objCourse Is Nothing Then
                Return m_objCourse.FullName
            End If
        End Get
    End Property

    Public ReadOnly Property ClubCourseShortName() As String
        Get
            If Not m_objCourse Is Nothing Then
                Return m_objCourse.CourseClub.ShortName
            End If
        End Get
    End Property

    Public ReadOnly Property CourseShortName() As String
        Get
            If Not m_objCourse Is Nothing Then
                Return m_objCourse.ShortName
            End If
        End Get
    End Property

    ''' <summary>
    ''' Here, unlike the name properties, empty strings count as missing too. A course name and a
    ''' city/state give "course, city/state", and if one is blank the other is returned alone.
    ''' </summary>
    Public ReadOnly Property CourseNameCityState() As String
        Get
            Dim szCityState As String = ClubCityState
            Dim szCourseName As String = CourseName

            If szCityState Is Nothing OrElse szCityState.Length = 0 Then
                Return szCourseName
            Else
                If szCourseName Is Nothing OrElse szCourseName.Length = 0 Then
                    Return szCityState
                Else
                    Return String.Format("{0}, {1}", szCourseName, szCityState)
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same combining rule as CourseNameCityState but uses the club's name instead of the course
    ''' name.
    ''' </summary>
    Public ReadOnly Property ClubCourseNameCityState() As String
        Get
            Dim szCityState As String = ClubCityState
            Dim szCourseName As String = ClubCourseName

            If szCityState Is Nothing OrElse szCityState.Length = 0 Then
                Return szCourseName
            Else
                If szCourseName Is Nothing OrElse szCourseName.Length = 0 Then
                    Return szCityState
                Else
                    Return String.Format("{0}, {1}", szCourseName, szCityState)
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the default Date value when there is no group.
    ''' </summary>
    Public ReadOnly Property TeeTimeRaw() As Date
        Get
            If Not m_objGroup Is Nothing Then
                If m_bUse36 Then
                    Return m_objGroup.Time36
                Else
                    Return m_objGroup.Time
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the current culture's short time pattern, then lowercases it, so an en-US "8:10 AM"
    ''' becomes "8:10 am".
    ''' </summary>
    Public ReadOnly Property TeeTime() As String
        Get
            If Not m_objGroup Is Nothing Then
                If m_bUse36 Then
                    Return m_objGroup.Time36.ToShortTimeString().ToLower
                Else
                    Return m_objGroup.Time.ToShortTimeString().ToLower()
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property TeeTimeNoAMPM() As String
        Get
            Dim szTime As String = TeeTime

            If Not szTime Is Nothing Then
                ' Strips the lowercase markers produced by TeeTime. "8:10 am" becomes "8:10 " and
                ' keeps the space that preceded the marker.
                Return szTime.Replace("am", "").Replace("pm", "")
            End If
        End Get
    End Property


    ''' <summary>
    ''' Returns 0 when there is no group.
    ''' </summary>
    Public ReadOnly Property TeeNumeric() As Integer
        Get
            If Not m_objGroup Is Nothing Then
                Return m_objGroup.Tee()
            End If
        End Get
    End Property

    Public ReadOnly Property Tee() As String
        Get
            If Not m_objGroup Is Nothing Then
                Return m_objGroup.TeeDisplay()
            End If
        End Get
    End Property


    Public ReadOnly Property Wave() As String
        Get
            If Not m_objGroup Is Nothing Then
                Return m_objGroup.Wave.Wave.ToString
            End If
        End Get
    End Property

    Public ReadOnly Property PairingGroup() As CPairingGroup
        Get
            Return m_objGroup
        End Get
    End Property

    ''' <summary>
    ''' In a 9-hole round, a tee of 10 or more is shifted down by 9: tee 10 gives 1 and tee 14 gives
    ''' 5. Tees below 10, and all tees in other round lengths, are returned unchanged.
    ''' </summary>
    Public ReadOnly Property FirstHole() As Integer
        Get
            If Not m_objGroup Is Nothing Then
                Dim nTee As Integer = m_objGroup.Tee()

                If m_objGroup.Wave().Pairing().TournamentRound().RoundLength = TPPRoundLengths.Holes9 AndAlso nTee >= 10 Then
                    nTee = nTee - 9
                End If

                Return nTee
            End If
        End Get
    End Property

    ''' <summary>
    ''' Falls back to "1" when there is no group, unlike the other group properties, which return
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property Group() As String
        Get
            If Not m_objGroup Is Nothing Then
                Return m_objGroup.GroupNumber.ToString()
            Else
                Return "1"
            End If
        End Get
    End Property

    Public ReadOnly Property TeamName() As String
        Get
            If m_objTeam Is Nothing Then
                Return Nothing
            Else
                Return m_objTeam.Name
            End If
        End Get
    End Property

    Public ReadOnly Property PlayDate() As String
        Get
            If Not m_objGroup Is Nothing Then
                Return m_objGroup.Wave().Pairing().DatePlayed.ToShortDateString
            End If
        End Get
    End Property

    Public ReadOnly Property RoundDescription() As String
        Get
            If Not m_objGroup Is Nothing Then
                Return m_objGroup.Wave().Pairing().TournamentRound().DescriptionComputed()
            End If
        End Get
    End Property

    Public ReadOnly Property Round() As String
        Get
            If Not m_objGroup Is Nothing Then
                Return m_objGroup.Wave().Pairing().TournamentRound().Round.ToString
            End If
        End Get
    End Property

    Public ReadOnly Property FlightName() As String
        Get
            If m_objFlight Is Nothing Then
                Return Nothing
            Else
                Return m_objFlight.Name
            End If
        End Get
    End Property

    Public ReadOnly Property FlightNumber() As String
        Get
            If m_objFlight Is Nothing Then
                Return Nothing
            Else
                Return m_objFlight.Number.ToString()
            End If
        End Get
    End Property

    ''' <summary>
    ''' A fractional team handicap is shown with the handicap-index formatter, and a whole one as a
    ''' course handicap. So a handicap of 5.4 takes the first branch, while 6.0 is converted to 6
    ''' and takes the second. Returns Nothing when there is no team, no team rounds or no round for
    ''' this team.
    ''' </summary>
    Public ReadOnly Property TeamHcp() As String
        Get
            If m_objTeam Is Nothing OrElse m_objTeamRounds Is Nothing Then
                Return Nothing
            Else
                Dim objTeamRound As CTeamRound = m_objTeamRounds.Find(m_objTeam.TeamID, TPPTeamRoundFind.TeamID)

                If Not objTeamRound Is Nothing Then
                    If Math.Floor(CDbl(objTeamRound.CourseHandicap)) <> CDbl(objTeamRound.CourseHandicap) Then
                        Return General.HandicapIndexFormat(objTeamRound.CourseHandicap, Nothing)
                    Else
                        Return General.CourseHandicapFormat(CInt(objTeamRound.CourseHandicap))
                    End If
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property PreviousScore() As String
        Get
            Return m_szPreviousScore
        End Get
    End Property

    Public ReadOnly Property PreviousTeamScore() As String
        Get
            Return m_szPreviousTeamScore
        End Get
    End Property

    ''' <summary>
    ''' Reads item 0 of the member list directly instead of going through GetFirstPlayer, so it does
    ''' not load m_objAddress.
    ''' </summary>
    Public ReadOnly Property Contestant() As String
        Get
            If Not m_objScorecardGroupMembers Is Nothing AndAlso m_objScorecardGroupMembers.Count > 0 Then
                Dim objPlayer As CTournamentPlayer = m_objScorecardGroupMembers.Item(0)

                If Not objPlayer Is Nothing Then
                    Return objPlayer.NameReverse
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property TournamentName() As String
        Get
            If Not m_objTournament Is Nothing Then
                Return m_objTournament.Name
            End If
        End Get
    End Property

    Public ReadOnly Property TournamentDescription() As String
        Get
            If Not m_objTournament Is Nothing Then
                Return m_objTournament.Description
            End If
        End Get
    End Property

    Public ReadOnly Property TournamentHost() As String
        Get
            If Not m_objTournament Is Nothing Then
                Return m_objTournament.Host
            End If
        End Get
    End Property

    Public ReadOnly Property TournamentSponsor() As String
        Get
            If Not m_objTournament Is Nothing Then
                Return m_objTournament.Sponsor
            End If
        End Get
    End Property

    Public ReadOnly Property CourseName() As String
        Get
            If Not m_objCourse Is Nothing Then
                Return m_objCourse.Name
            End If
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Joins every member's last-name-first-initial form with " / ", so three members give "A / B /
    ''' C". The result is cached on first read: members added later are not included, and an empty
    ''' list caches an empty string. With no member list it returns Nothing.
    ''' </summary>
    Public ReadOnly Property SelectName() As String
        Get

            If Not m_objScorecardGroupMembers Is Nothing AndAlso m_szName Is Nothing Then
                Dim szName As New System.Text.StringBuilder
                Dim bFirst As Boolean = True

                For Each objPlayer As CTournamentPlayer In m_objScorecardGroupMembers
                    If bFirst Then
                        bFirst = False
                    Else
                        szName.Append(" / ")
                    End If
                    szName.Append(objPlayer.NameLastFirstInitial)
                Next

                m_szName = szName.ToString()
            End If

            Return m_szName
        End Get
    End Property

    Public ReadOnly Property TeamMembers() As String
        Get
            If Not m_objTeam Is Nothing Then
                Return m_objTeam.TeamDisplay(CTeam.DisplayOptions.FullName, " / ")
            End If
        End Get
    End Property

    ''' <summary>
    ''' "description - date" when both exist, otherwise whichever one is non-empty. The format call
    ''' reads both properties again and gets the same values.
    ''' </summary>
    Public ReadOnly Property RoundPlayDate() As String
        Get
            Dim szDescription As String = RoundDescription
            Dim szPlayDate As String = PlayDate

            If szDescription Is Nothing OrElse szDescription.Length = 0 Then
                Return szPlayDate
            Else
                If szPlayDate Is Nothing OrElse szPlayDate.Length = 0 Then
                    Return szDescription
                Else
                    Return String.Format("{0} - {1}", RoundDescription, PlayDate)
                End If
            End If
        End Get
    End Property

#Region "use36"

    Public ReadOnly Property Use36() As Boolean
        Get
            Return m_bUse36
        End Get
    End Property

#End Region

#Region "methods"

    ''' <summary>
    ''' Formatting is left entirely to General.DateRangeDisplay.
    ''' </summary>
    Private Function DatesFormatRange(ByVal dtMin As Date, ByVal dtMax As Date) As String
        Return General.DateRangeDisplay(dtMin, dtMax)
    End Function

    ''' <summary>
    ''' Finds the earliest and latest DatePlayedBegin among the accepted rounds. The end dates of
    ''' rounds are not used. With rounds beginning on days 3 and 1 (stroke) and day 5 (match),
    ''' stroke-only gives days 1 to 3 and both flags give days 1 to 5. If no round is accepted, the
    ''' ByRef dates keep whatever the caller passed in; the callers here pass default Date values.
    ''' </summary>
    Private Sub DatesMinMax(ByRef dtMin As Date, ByRef dtMax As Date, ByVal objRounds As CTournamentRounds, ByVal bIncludeStroke As Boolean, ByVal bIncludeMatch As Boolean)
        Dim bAccept As Boolean
        Dim bFirst As Boolean

        For Each objRound As CTournamentRound In objRounds
            ' The first true case wins. With both flags False every round is rejected and the
            ' dates are left untouched.
            Select Case True
                Case bIncludeMatch AndAlso Not bIncludeStroke
                    bAccept = objRound.RoundType = BusinessLayer.TPPRoundTypes.Match
                Case bIncludeStroke AndAlso Not bIncludeMatch
                    bAccept = Not (objRound.RoundType = BusinessLayer.TPPRoundTypes.Match)
                Case bIncludeStroke AndAlso bIncludeMatch
                    bAccept = True
                Case Else
                    bAccept = False
            End Select
            If bAccept Then
                ' bFirst becomes True after the first accepted round seeds both bounds. Later
                ' rounds only widen the range.
                If bFirst Then
                    If dtMin > objRound.DatePlayedBegin Then
                        dtMin = objRound.DatePlayedBegin
                    End If
                    If dtMax < objRound.DatePlayedBegin Then
                        dtMax = objRound.DatePlayedBegin
                    End If
                Else
                    bFirst = True
                    dtMin = objRound.DatePlayedBegin
                    dtMax = objRound.DatePlayedBegin
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns Nothing for an empty tee collection. m_objTees itself must be set.
    ''' </summary>
    Private Function GetFirstTee() As CCourseTee
        If m_objTees.Count > 0 Then
            Return m_objTees.Item(0)
        End If
    End Function

    ''' <summary>
    ''' Runs the lookup once. After that the flag stops repeat lookups even when the list was empty,
    ''' so members must be added before any player property is read. Item 0 also supplies
    ''' m_objAddress, which the city and city/state name properties depend on.
    ''' </summary>
    Private Function GetFirstPlayer() As CTournamentPlayer
        If Not m_bPlayerFirstSet AndAlso m_objPlayerFirst Is Nothing Then
            m_bPlayerFirstSet = True
            If m_objScorecardGroupMembers Is Nothing OrElse m_objScorecardGroupMembers.Count = 0 Then
                m_objPlayerFirst = Nothing
            Else
                Dim objPlayer As CTournamentPlayer

                objPlayer = m_objScorecardGroupMembers.Item(0)
                m_objPlayerFirst = objPlayer
                m_objAddress = m_objPlayerFirst.Player.Address
            End If
        End If

        Return m_objPlayerFirst
    End Function

#End Region

    ''' <summary>
    ''' TeeSlope and TeeRating re-read the first tee on every call, so replacing the tees here takes
    ''' effect on their next read.
    ''' </summary>
    Public Property Tees() As CScoreCardTees
        Get
            Return m_objTees
        End Get
        Set(ByVal objTees As CScoreCardTees)
            m_objTees = objTees
        End Set
    End Property

    Public Function Team() As CTeam
        Return m_objTeam
    End Function

    Public Function Flight() As CFlight
        Return m_objFlight
    End Function

    Public Function Course() As CCourse
        If Not m_objCourse Is Nothing Then
            Return m_objCourse
        Else
            Return Nothing
        End If
    End Function

    Public Function CourseProfessional() As String
        If Not m_objCourse Is Nothing Then
            Return m_objCourse.CourseClub.ProName
        End If
    End Function

    Public Function CourseTournamentChair() As String
        If Not m_objCourse Is Nothing Then
            Return m_objCourse.CourseClub.TournamentChair
        End If
    End Function

    ''' <summary>
    ''' The side comes from the first player's round found by TournamentPlayerID. With no player,
    ''' the enum's default value is returned.
    ''' </summary>
    Public Function Side() As TPPSide
        Dim objPlayer As CTournamentPlayer = GetFirstPlayer()

        If Not objPlayer Is Nothing Then
            Dim objPlayerRound As CTournamentPlayerRound = m_objPlayerRounds.Find(objPlayer.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)

            Return objPlayerRound.Side
        End If
    End Function

    ''' <summary>
    ''' Returns the lowest course handicap on the card. For example, handicaps 12, 7 and 15 give 7.
    ''' Team mode uses team-member rounds per player when no foursome distribution is in use for
    ''' this round, and otherwise the round of each member's team. Individual mode uses player
    ''' rounds. 999 is a sentinel: if nothing lower is found, including when there are no members,
    ''' the result is 0.
    ''' </summary>
    Public Function LowCH(ByVal bTeam As Boolean) As Integer
        Dim nLowCH As Integer = 999
        Dim nTournamentRoundID As Integer
        Dim objTeamGroupDistributionFoursome As CTeamGroupDistributionFoursome
        Dim objTeamMemberRound As CTeamMemberRound
        Dim objTournamentPlayer As CTournamentPlayer
        Dim objTeam As CTeam
        Dim objTeamRound As CTeamRound
        Dim objTeams As CTeams
        Dim objPlayer As CTournamentPlayer
        Dim objPlayerRound As CTournamentPlayerRound
        Dim objTournamentPlayer1 As CTournamentPlayer

        If Not m_objScorecardGroupMembers Is Nothing Then
            If Not m_objGroup Is Nothing Then
                nTournamentRoundID = m_objGroup.Wave.Pairing.TournamentRound.TournamentRoundID()
            End If
            If bTeam Then
                If Not m_objGroup Is Nothing Then
                    ' Without a group this stays Nothing, which selects the per-member
                    ' team-member-round path below.
                    objTeamGroupDistributionFoursome = m_objTeamRounds.TeamGroup.DistributionFoursome.Find(m_objGroup.Wave.Pairing.TournamentRound)
                End If

                If objTeamGroupDistributionFoursome Is Nothing OrElse objTeamGroupDistributionFoursome.UseFoursome = False Then
                    For Each objTournamentPlayer In m_objScorecardGroupMembers
                        objTeamMemberRound = m_objTeamMemberRounds.Find(objTournamentPlayer.TournamentPlayerID, TPPTeamMemberRoundFind.TournamentPlayerID)

                        If objTeamMemberRound.CourseHandicap < nLowCH Then
                            nLowCH = objTeamMemberRound.CourseHandicap
                        End If
                    Next
                Else
                    ' In foursome mode, each member is mapped to a team. Members on no team are
                    ' skipped, and two members on the same team read the same team round twice.
                    objTeams = m_objTeamRounds.TeamGroup.Teams

                    For Each objPlayer In m_objScorecardGroupMembers
                        objTeam = objTeams.FindByMember(objPlayer)

                        If Not objTeam Is Nothing Then
                            objTeamRound = m_objTeamRounds.Find(objTeam.TeamID, TPPTeamRoundFind.TeamID)

                            If objTeamRound.CourseHandicap < nLowCH Then
                                nLowCH = Convert.ToInt32(objTeamRound.CourseHandicap())
                            End If
                        End If
                    Next
                End If
            Else
                ' Individual mode reads each member's own tournament player round.
                For Each objTournamentPlayer1 In m_objScorecardGroupMembers
                    objPlayerRound = m_objPlayerRounds.Find(objTournamentPlayer1.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
                    If objPlayerRound.CourseHandicap < nLowCH Then
                        nLowCH = objPlayerRound.CourseHandicap
                    End If
                Next
            End If
        End If

        If nLowCH = 999 Then
            nLowCH = 0
        End If

        Return nLowCH
    End Function

#Region "scorecard team"

    ''' <summary>
    ''' Builds the list once. On later calls the team group argument is ignored and the cached list
    ''' is returned, so a first call with Nothing caches an empty list. Teams are added in member
    ''' order, and Find on TeamID keeps a team that appears for two members from being added twice.
    ''' </summary>
    Public Function ScorecardTeams(ByVal objTeamGroup As CTeamGroup) As CScorecardGroupMembers
        Dim objTeams As CTeams
        Dim objTeam As CTeam
        Dim objMember As CTournamentPlayer

        If m_objScorecardTeams Is Nothing Then
            m_objScorecardTeams = New CScorecardGroupMembers

            If Not objTeamGroup Is Nothing Then
                objTeams = objTeamGroup.Teams

                For Each objMember In ScorecardGroupMembers()
                    objTeam = objTeams.FindByMember(objMember)
                    If Not objTeam Is Nothing Then
                        If m_objScorecardTeams.Find(objTeam.TeamID()) Is Nothing Then
                            m_objScorecardTeams.Add(objTeam, objTeam.TeamID)
                        End If
                    End If
                Next
            End If
        End If

        Return m_objScorecardTeams
    End Function

#End Region

#Region "scorecard group members"

    ''' <summary>
    ''' Creates an empty member list on demand so callers can fill it. Because GetFirstPlayer caches
    ''' its result, members added after any player property has been read do not change the first
    ''' player.
    ''' </summary>
    Public Function ScorecardGroupMembers() As CScorecardGroupMembers
        If m_objScorecardGroupMembers Is Nothing Then
            m_objScorecardGroupMembers = New CScorecardGroupMembers
        End If

        Return m_objScorecardGroupMembers
    End Function

#End Region

#Region "get object intances"

    ''' <summary>
    ''' Returns the same round collection objects passed to the constructor, not copies, so changes
    ''' through them are seen by this group.
    ''' </summary>
    Public Function PlayerRounds() As CTournamentPlayerRounds
        Return m_objPlayerRounds
    End Function

    Public Function TeamRounds() As CTeamRounds
        Return m_objTeamRounds
    End Function

    Public Function TeamMemberRounds() As CTeamMemberRounds
        Return m_objTeamMemberRounds
    End Function

#End Region

End Class
