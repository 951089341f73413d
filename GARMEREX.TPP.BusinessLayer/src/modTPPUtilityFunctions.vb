Imports GARMEREX.TPP.Infrastructure


' this module contains general tournament functions
Module modTPPUtilityFunctions


#Region "Private Methods"

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Default bracket size for a flight, based on its member count. An empty flight gives 0.
    ''' Examples with 5 members: Match 8, FirstRound consolation 4, ThirdPlaceMatch 2,
    ''' RoundRobin 6, League 5.
    ''' </summary>
    Function GetMatchGroupDefaultSize( _
            ByVal nType As TPPMatchGroupTypes, _
            ByVal nConsolation As TPPMatchPlayConsolationMethod, _
            ByVal objTournament As CTournament, _
            ByVal objFlight As CFlight) _
        As Integer

        Dim nFlightSize As Integer
        Dim nGroupSizeDefault As Integer
        Dim nRoundCount As Integer, nRounds As Integer
        Dim nRoundType As TPPRoundTypes

        ' this function just starts with the number of people in the flight and tries to get a power
        ' of 2 greater or equal to it; that is, it rounds the size up to the next power, if necessary
        nFlightSize = objFlight.Members.Count

        ' return 0 if flight is empty
        If nFlightSize = 0 Then Return 0

        ' determine the number of rounds to create (based on the client's input) for this type
        Select Case nType

            Case TPPMatchGroupTypes.Consolation, TPPMatchGroupTypes.Match
                nRoundType = TPPRoundTypes.Match

            Case TPPMatchGroupTypes.RoundRobin
                nRoundType = TPPRoundTypes.RoundRobin

            Case TPPMatchGroupTypes.League
                nRoundType = TPPRoundTypes.League

            Case Else

        End Select

        ' calculate the number of rounds
        nRoundCount = GetRoundCount(objTournament.Rounds, nRoundType)

        '****************************************************************************
        ' now determine the appropriate group size
        Select Case nType

            Case TPPMatchGroupTypes.Consolation

                ' set rounds based on the consolation type
                Select Case nConsolation
                    Case TPPMatchPlayConsolationMethod.FirstRound
                        ' One round fewer than the main bracket, so the size is half of it.
                        ' For example, 5 members gives 3 - 1 = 2, so 4; 16 members gives 8.
                        nRounds = CInt(Math.Ceiling(Math.Log(nFlightSize) / Math.Log(2))) - 1
                    Case TPPMatchPlayConsolationMethod.ThirdPlaceMatch
                        ' A single round, so 2 to the power 1 gives 2.
                        nRounds = 1
                    Case TPPMatchPlayConsolationMethod.None
                        ' standard masters probably wouldn't get this deep into automation
                End Select
                nGroupSizeDefault = CInt(Math.Pow(2, nRounds))
                Return nGroupSizeDefault

            Case TPPMatchGroupTypes.Match
                ' Rounds the size up to the next power of 2. For example, 5 gives 8, 8 stays
                ' 8, 9 gives 16, and 1 member gives 1.
                nRounds = CInt(Math.Ceiling(Math.Log(nFlightSize) / Math.Log(2)))
                nGroupSizeDefault = CInt(Math.Pow(2, nRounds))
                Return nGroupSizeDefault

            Case TPPMatchGroupTypes.RoundRobin
                ' Round robin needs an even count so every round pairs everyone. For example,
                ' 7 becomes 8.
                If nFlightSize Mod 2 = 1 Then
                    ' odd group size is same as even, plus 1
                    nFlightSize += 1
                End If
                nRounds = nFlightSize - 1
                nGroupSizeDefault = nFlightSize
                Return nGroupSizeDefault

            ' Unlike round robin, an odd count is kept as is, so 5 stays 5.
            Case TPPMatchGroupTypes.League
                nRounds = nFlightSize - 1
                nGroupSizeDefault = nFlightSize
                Return nGroupSizeDefault

            ' Any other type falls through and returns the Integer default of 0.
            Case Else

        End Select

    End Function

    ''' <summary>
    ''' Counts only the rounds of the given type. An empty collection or no match gives 0.
    ''' </summary>
    Function GetRoundCount( _
            ByVal objRounds As CTournamentRounds, _
            ByVal nRoundType As TPPRoundTypes) _
        As Integer

        Dim objRound As CTournamentRound
        Dim nRoundCount As Integer = 0

        For Each objRound In objRounds

            If objRound.RoundType = nRoundType Then
                nRoundCount += 1
            End If

        Next

        Return nRoundCount

    End Function

    ''' <summary>
    ''' Returns the first round with this ID across all groups, or Nothing when no group holds
    ''' it.
    ''' </summary>
    Function FindMatchGroupRound( _
            ByVal objMatchGroups As CMatchGroups, _
            ByVal nID As Integer) _
        As CMatchGroupRound

        Dim objMatchGroupRound As CMatchGroupRound

        For Each objMatchGroup As CMatchGroup In objMatchGroups

            ' search for the match group round
            objMatchGroupRound = objMatchGroup.Rounds.Find(nID, TPPMatchGroupRoundFind.ID)
            If objMatchGroupRound IsNot Nothing Then
                ' we found it
                Exit For
            End If

        Next

        Return objMatchGroupRound

    End Function

    ''' <summary>
    ''' Delegates each group's rounds to the overload below and stops at the first group that
    ''' holds the match.
    ''' </summary>
    Function FindMatch( _
            ByVal objMatchGroups As CMatchGroups, _
            ByVal nID As Integer) _
        As CMatch

        Dim objMatch As CMatch

        For Each objMatchGroup As CMatchGroup In objMatchGroups

            ' search for the match
            objMatch = FindMatch(objMatchGroup.Rounds, nID)
            If objMatch IsNot Nothing Then
                ' we found it
                Exit For
            End If

        Next

        Return objMatch

    End Function

    ''' <summary>
    ''' Returns the first match with this ID in any round, or Nothing.
    ''' </summary>
    Function FindMatch( _
            ByVal objMatchGroupRounds As CMatchGroupRounds, _
            ByVal nID As Integer) _
        As CMatch

        Dim objMatch As CMatch

        ' now look within each round
        For Each objMatchGroupRound As CMatchGroupRound In objMatchGroupRounds

            ' check all of the matches in this round
            objMatch = objMatchGroupRound.Matches.Find(nID, TPPMatchFind.ID)
            If objMatch IsNot Nothing Then
                ' we found it
                Exit For
            End If

        Next

        Return objMatch

    End Function

    ''' <summary>
    ''' Returns Nothing when there are no flight groups or no group holds the ID.
    ''' </summary>
    Function FindFlight( _
            ByVal objFlightGroups As CFlightGroups, _
            ByVal nID As Integer) _
        As CFlight

        Dim objFlight As CFlight
        Dim objFlightGroup As CFlightGroup

        ' initialize the object to nothing
        objFlight = Nothing

        ' find the flight, in the flight group grouping
        ' get the flights
        For Each objFlightGroup In objFlightGroups

            ' look in the flight group
            objFlight = objFlightGroup.Flights.Find(nID)

            ' done if flight found
            If objFlight IsNot Nothing Then Exit For

        Next

        ' return the object
        Return objFlight

    End Function

    ''' <summary>
    ''' Returns Nothing when there are no team groups or no group holds the ID.
    ''' </summary>
    Function FindTeam( _
            ByVal objTeamGroups As CTeamGroups, _
            ByVal nID As Integer) _
        As CTeam

        Dim objTeam As CTeam

        ' initialize the object to nothing
        objTeam = Nothing

        For Each objTeamGroup As CTeamGroup In objTeamGroups

            ' look in the team group
            objTeam = objTeamGroup.Teams.Find(nID)
            If objTeam IsNot Nothing Then
                ' we found it
                Exit For
            End If

        Next

        ' return the object
        Return objTeam

    End Function

    ''' <summary>
    ''' Returns the tournament tee for objCourseTee, adding it when absent, or Nothing when
    ''' objCourseTee is Nothing. The tournament course is created first only when missing,
    ''' because the tee is added to that course's Tees.
    ''' </summary>
    Function FindOrCreateTournamentTee(ByVal objTournamentCourses As CTournamentCourses, ByVal objCourseTee As CCourseTee) As CTournamentTee

        Dim objTournamentTee As CTournamentTee
        Dim objTournamentCourse As CTournamentCourse

        If objCourseTee IsNot Nothing Then
            ' look for the tournament tee for the course tee (passed)
            objTournamentTee = FindTournamentTee(objTournamentCourses, objCourseTee.ID, TPPTournamentTeeFind.CourseTeeID)

            ' if not found, create the tournament course/tee record
            If objTournamentTee Is Nothing Then
                ' look for the tournament course
                objTournamentCourse = FindTournamentCourse(objTournamentCourses, objCourseTee.Course.ID)
                ' and if not found, add the tournament course
                If objTournamentCourse Is Nothing Then
                    ' The new tournament course is built from the tee's own course.
                    objTournamentCourse = objTournamentCourses.Add(objCourseTee.Course)
                End If
                ' lastly, add the tournament tee
                objTournamentTee = objTournamentCourse.Tees.Add(objCourseTee)
            End If
        End If

        ' return the object
        Return objTournamentTee

    End Function

    ''' <summary>
    ''' Returns the course from the first club that holds the ID, or Nothing.
    ''' </summary>
    Function FindCourse( _
            ByVal objCourseClubs As CCourseClubs, _
            ByVal nID As Integer) _
        As CCourse

        Dim objCourse As CCourse, objFoundCourse As CCourse

        For Each objCourseClub As CCourseClub In objCourseClubs

            ' look for the match
            objFoundCourse = objCourseClub.Courses.Find(nID)
            If objFoundCourse IsNot Nothing Then
                ' populate it
                objCourse = objFoundCourse
                Exit For
            End If
        Next

        ' return the object
        Return objCourse

    End Function

    ''' <summary>
    ''' Searches every course of every club and returns at the first tee with the ID. Nothing is
    ''' returned when none is found.
    ''' </summary>
    Function FindTee( _
            ByVal objCourseClubs As CCourseClubs, _
            ByVal nID As Integer) _
        As CCourseTee

        Dim objTee As CCourseTee

        ' break when the tee is found
        Dim bFound As Boolean

        For Each objCourseClub As CCourseClub In objCourseClubs

            Dim objCourses As CCourses

            ' get the courses
            objCourses = objCourseClub.Courses
            For Each objCourse As CCourse In objCourses

                Dim objFoundTee As CCourseTee
                objFoundTee = objCourse.Tees.Find(nID)
                If objFoundTee IsNot Nothing Then
                    ' populate it
                    objTee = objFoundTee
                    Return objTee
                End If

            Next

            ' look for the match
            If bFound Then Exit For
        Next

        ' return the object
        Return objTee

    End Function

    ''' <summary>
    ''' nMethod chooses which ID the lookup compares. FindOrCreateTournamentTee uses
    ''' CourseTeeID.
    ''' </summary>
    Function FindTournamentTee(ByVal objTournamentCourses As CTournamentCourses, ByVal nID As Integer, ByVal nMethod As TPPTournamentTeeFind) As CTournamentTee

        Dim objTournamentTee As CTournamentTee

        For Each objTournamentCourse As CTournamentCourse In objTournamentCourses
            ' look for the match
            objTournamentTee = objTournamentCourse.Tees.Find(nID, nMethod)
            If objTournamentTee IsNot Nothing Then
                ' we found it
                Exit For
            End If
        Next

        Return objTournamentTee

    End Function

    ''' <summary>
    ''' nID is the course ID, not the tournament course ID.
    ''' </summary>
    Function FindTournamentCourse(ByVal objTournamentCourses As CTournamentCourses, ByVal nID As Integer) As CTournamentCourse

        Dim objTournamentCourse As CTournamentCourse

        ' look for the match
        objTournamentCourse = objTournamentCourses.Find(nID, TPPTournamentCourseFind.CourseID)

        ' return the object
        Return objTournamentCourse

    End Function

    ''' <summary>
    ''' Picks the scores table from three inputs: team or player, gross or net, and score type.
    ''' For example, a team with Net and Stableford reads "TeamNetStableford".
    ''' </summary>
    Public Function ScoringTable( _
        ByVal dsScores As DataSet, _
        ByVal bTeams As Boolean, _
        ByVal nGroupMethod As TPPGroupingTypes, _
        ByVal nScoreType As TPPScoreType) _
        As DataTable

        ' Only Gross counts as gross. Every other grouping method selects a net table.
        Dim bGross As Boolean = (nGroupMethod = TPPGroupingTypes.Gross)
        Dim szTableName As String

        Select Case nScoreType
            Case TPPScoreType.GrossNet
                ' convert these booleans to table name
                Select Case True
                    Case bGross And bTeams
                        ' team gross table
                        szTableName = gc_szScoringTableTeamGross
                    Case bGross And Not bTeams
                        ' player gross table
                        szTableName = gc_szScoringTablePlayerGross
                    Case Not bGross And bTeams
                        ' team net table
                        szTableName = gc_szScoringTableTeamNet
                    Case Not bGross And Not bTeams
                        ' player net table
                        szTableName = gc_szScoringTablePlayerNet
                End Select
            Case TPPScoreType.Stableford
                Select Case True
                    Case bGross And bTeams
                        ' team gross table
                        szTableName = gc_szScoringTableTeamGrossStableford
                    Case bGross And Not bTeams
                        ' player gross table
                        szTableName = gc_szScoringTablePlayerGrossStableford
                    Case Not bGross And bTeams
                        ' team net table
                        szTableName = gc_szScoringTableTeamNetStableford
                    Case Not bGross And Not bTeams
                        ' player net table
                        szTableName = gc_szScoringTablePlayerNetStableford
                End Select
            ' Chicago reads the same Stableford tables as the Stableford case.
            Case TPPScoreType.Chicago
                Select Case True
                    Case bGross And bTeams
                        ' team gross table
                        szTableName = gc_szScoringTableTeamGrossStableford
                    Case bGross And Not bTeams
                        ' player gross table
                        szTableName = gc_szScoringTablePlayerGrossStableford
                    Case Not bGross And bTeams
                        ' team net table
                        szTableName = gc_szScoringTableTeamNetStableford
                    Case Not bGross And Not bTeams
                        ' player net table
                        szTableName = gc_szScoringTablePlayerNetStableford
                End Select

        End Select

        ' find the table in the dataset
        Return dsScores.Tables(szTableName)

    End Function

    ''' <summary>
    ''' Builds "Prefix First Middle Last Suffix" with single spaces. Empty or Nothing parts add
    ''' no space, and the trailing space is trimmed. For example, "Dr", "", "J", "Smith", "Jr"
    ''' gives "Dr J Smith Jr".
    ''' </summary>
    Public Function BuildNameReverse( _
        ByVal Prefix As String, _
        ByVal FirstName As String, _
        ByVal MiddleName As String, _
        ByVal LastName As String, _
        ByVal Suffix As String) _
        As String

        Dim stb As Text.StringBuilder
        stb = New Text.StringBuilder

        ' add the prefix
        stb.Append(Prefix)

        ' determine if the complete prefix is going to be added
        If stb.Length > 0 Then
            ' we have a prefix so add a space
            stb.Append(" ")
        End If

        ' add the first name
        stb.Append(FirstName)

        ' determine if the complete first name is going to be added
        If Len(FirstName) > 0 Then
            ' we have a first name so add a space
            stb.Append(" ")
        End If

        ' add the middle name
        stb.Append(MiddleName)

        ' determine if the complete middle name is going to be added
        If Len(MiddleName) > 0 Then
            ' we have a middle name so add a space
            stb.Append(" ")
        End If

        ' add the last name
        stb.Append(LastName)

        ' determine if the complete last name is going to be added
        If Len(LastName) > 0 Then
            ' we have a last name so add a space
            stb.Append(" ")
        End If

        ' add the suffix name
        stb.Append(Suffix)

        ' return the name
        Return stb.ToString.Trim

    End Function

    ''' <summary>
    ''' Builds "Last Suffix, Prefix First Middle". For example, Smith, Jr, Dr, John, A gives
    ''' "Smith Jr, Dr John A". The comma appears only when something precedes it and a prefix,
    ''' first or middle name follows.
    ''' </summary>
    Public Function BuildNameFull( _
        ByVal Prefix As String, _
        ByVal FirstName As String, _
        ByVal MiddleName As String, _
        ByVal LastName As String, _
        ByVal Suffix As String) _
        As String

        Dim stb As Text.StringBuilder
        stb = New Text.StringBuilder

        ' add the last name
        stb.Append(LastName)

        ' determine if the suffix name is going to be added
        If stb.Length > 0 And Len(Suffix) > 0 Then
            ' if something previously added, use a space to separator members
            ' we don't want an extra space before the comma when only the last name was added.
            stb.Append(" ")
        End If

        ' A suffix is appended even with no last name, so "Jr" and "John" give "Jr, John".
        stb.Append(Suffix)

        ' determine if the last name is going to be added
        If stb.Length > 0 And (Len(FirstName) > 0 Or Len(MiddleName) > 0 Or Len(Prefix) > 0) Then
            ' the last name has been added so add a comma to separator last and first name
            stb.Append(", ")
        End If

        ' add the prefix
        stb.Append(Prefix)

        ' determine if the complete prefix is going to be added
        If stb.Length > 0 And Len(Prefix) > 0 Then
            ' we have a prefix so add a space
            stb.Append(" ")
        End If

        ' add the first name
        stb.Append(FirstName)

        ' determine if the complete first name is going to be added
        If stb.Length > 0 And Len(FirstName) > 0 Then
            ' we have a first name so add a space
            stb.Append(" ")
        End If

        ' add the middle name
        stb.Append(MiddleName)

        ' return the name
        Return stb.ToString.Trim

    End Function

    ''' <summary>
    ''' Builds "Last, F." from the first character of FirstName. No last name gives "J." and no
    ''' first name gives just the last name.
    ''' </summary>
    Public Function BuildNameLastFirstInitial(ByVal FirstName As String, ByVal LastName As String) As String

        Dim stb As Text.StringBuilder
        stb = New Text.StringBuilder

        ' add the last name
        stb.Append(LastName)

        ' determine if the first name is going to be added
        If stb.Length > 0 And Len(FirstName) > 0 Then
            ' the first name is going to be added so add the comma to separator last and first name
            stb.Append(", ")
        End If

        ' add the first name
        If Len(FirstName) > 0 Then
            ' add the first initial
            stb.Append(FirstName.Substring(0, 1))
            stb.Append(".")
        End If

        ' return the name
        Return stb.ToString.Trim

    End Function

#End Region

End Module
