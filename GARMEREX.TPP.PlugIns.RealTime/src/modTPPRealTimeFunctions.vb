' Shared helpers for the real-time plug-in. They look up text and fall back to a computed or
' parent value when the first is empty, convert between colors and six-digit hex strings, find
' match-tree reports, and pick tournament rounds from an array of round IDs. The functions keep no
' state and can be called in any order. Several return Nothing instead of throwing when an
' optional object or a choice is not matched, so callers should check the result.
Imports GARMEREX.TPP.BusinessLayer.TPPRoundTypes
Imports GARMEREX.Infrastructure.Utilities.General
Module modTPPRealTimeFunctions
#Region " Constants "
    Public Const gc_szNone As String = "<None>"
    Public Const gc_nNone As Integer = -1
#End Region

#Region " Round Functions "
    ''' <summary>
    ''' Uses the round's own Description, and falls back to DescriptionComputed only when that is
    ''' Nothing or empty.
    ''' </summary>
    Public Function RoundDescription(ByVal objTR As GARMEREX.TPP.BusinessLayer.CTournamentRound) As String
        Dim szDescription As String
        szDescription = objTR.Description
        If szDescription Is Nothing OrElse szDescription.Length = 0 Then
            szDescription = objTR.DescriptionComputed
        End If
        Return szDescription
    End Function
    ''' <summary>
    ''' Returns Nothing for a Nothing tee; otherwise it gets the name of the tee's course through
    ''' the course overload.
    ''' </summary>
    Public Function GenericGetCourseShortName(ByVal objTee As GARMEREX.TPP.BusinessLayer.CCourseTee) As String
        If Not objTee Is Nothing Then
            Return GenericGetCourseShortName(objTee.Course)
        End If
    End Function

    ''' <summary>
    ''' Prefers the course's ShortName and falls back to its club's ShortName when that is Nothing
    ''' or empty. A Nothing course returns Nothing. The club is read without a check, so a course
    ''' with no short name needs a club.
    ''' </summary>
    Public Function GenericGetCourseShortName(ByVal objCourse As GARMEREX.TPP.BusinessLayer.CCourse) As String
        If Not objCourse Is Nothing Then
            Dim szName As String
            szName = objCourse.ShortName
            If szName Is Nothing OrElse szName.Length = 0 Then
                szName = objCourse.CourseClub.ShortName
            End If
            Return szName
        End If
    End Function
    ''' <summary>
    ''' Builds a six-character lowercase hex string in red, green, blue order, with no "#" and no
    ''' alpha channel. Each channel is padded by prefixing "00" and keeping the last two characters:
    ''' R=10 gives "a", then "00a", then "0a", and R=255 gives "00ff", then "ff". So the color (10,
    ''' 200, 255) becomes "0ac8ff".
    ''' </summary>
    Public Function HTMLColorToHex(ByVal c As System.Drawing.Color) As String
        Dim szBlue As String
        Dim szGreen As String
        Dim szRed As String

        szRed = String.Format("00{0}", Convert.ToString(c.R, 16))
        szRed = szRed.Substring(szRed.Length - 2, 2)
        szGreen = String.Format("00{0}", Convert.ToString(c.G, 16))
        szGreen = szGreen.Substring(szGreen.Length - 2, 2)
        szBlue = String.Format("00{0}", Convert.ToString(c.B, 16))
        szBlue = szBlue.Substring(szBlue.Length - 2, 2)
        Return String.Format("{0}{1}{2}", szRed, szGreen, szBlue)
    End Function

    ''' <summary>
    ''' Reverses HTMLColorToHex by adding back the "#" it leaves out, so "0ac8ff" is parsed by
    ''' ColorTranslator.FromHtml as "#0ac8ff".
    ''' </summary>
    Public Function HexToHTMLColor(ByVal szColor As String) As System.Drawing.Color
        Return System.Drawing.ColorTranslator.FromHtml(String.Format("#{0}", szColor))
    End Function

    ''' <summary>
    ''' The engine is passed as Object and cast to CReportEngine, so any other type throws
    ''' InvalidCastException. bTeams chooses the team match-tree group over the player group, and
    ''' nReportID is then looked up only within that group. The group must exist, since its Reports
    ''' are read directly.
    ''' </summary>
    Public Function GetMatchTreeReport(ByVal objRE As Object, ByVal bTeams As Boolean, ByVal nReportID As Integer) As GARMEREX.Infrastructure.Reports.CReport
        Dim objTR As GARMEREX.Infrastructure.Reports.CReportEngine = DirectCast(objRE, GARMEREX.Infrastructure.Reports.CReportEngine)
        Dim objRG As GARMEREX.Infrastructure.Reports.CReportGroup
        Dim objRGS As GARMEREX.Infrastructure.Reports.CReportGroups = objTR.ReportGroups
        If bTeams Then
            objRG = objRGS.Find(TPPReportEngineRGConstants.MatchTeamTree)
        Else
            objRG = objRGS.Find(TPPReportEngineRGConstants.MatchPlayerTree)
        End If
        Dim objRs As GARMEREX.Infrastructure.Reports.CReports
        objRs = objRG.Reports
        Return objRs.Find(nReportID)
    End Function
    ''' <summary>
    ''' Round IDs (TournamentRoundID) with no matching round are skipped, and the list keeps the order of nRounds.
    ''' Duplicates give duplicate entries, and an empty array gives an empty list.
    ''' </summary>
    Public Function GetRoundList(ByVal nRounds() As Integer, ByVal objRounds As GARMEREX.TPP.BusinessLayer.CTournamentRounds) As ArrayList
        Dim objArray As New ArrayList
        Dim nRound As Integer
        Dim objTR As BusinessLayer.CTournamentRound
        For Each nRound In nRounds
            objTR = objRounds.Find(nRound, BusinessLayer.TPPTournamentRoundFind.ID)
            If Not objTR Is Nothing Then
                objArray.Add(objTR)
            End If
        Next
        Return objArray
    End Function
    ''' <summary>
    ''' Returns the last non-match-play round in the order of nRounds, not the highest round number.
    ''' Example: round IDs {1, 3, 2}, all stroke play, return the round with ID 2. Returns Nothing when no stroke-play
    ''' round is found.
    ''' </summary>
    Public Function GetStrokePlayMaxRound(ByVal nRounds() As Integer, ByVal objRounds As GARMEREX.TPP.BusinessLayer.CTournamentRounds) As GARMEREX.TPP.BusinessLayer.CTournamentRound
        Dim objRoundMax As BusinessLayer.CTournamentRound
        Dim nRound As Integer
        Dim objTR As BusinessLayer.CTournamentRound
        For Each nRound In nRounds
            objTR = objRounds.Find(nRound, BusinessLayer.TPPTournamentRoundFind.ID)
            If Not objTR Is Nothing Then
                ' Any round type other than Match counts, and each match replaces the previous one
                ' in objRoundMax.
                If objTR.RoundType <> BusinessLayer.TPPRoundTypes.Match Then
                    objRoundMax = objTR
                End If
            End If
        Next
        Return objRoundMax
    End Function

    ''' <summary>
    ''' The address-based details use objAddress when it is given, and otherwise the player's own
    ''' address; if both are Nothing, the result is Nothing. Club ignores the optional arguments.
    ''' Team needs objTeams and a team that contains the player. Any detail value or case that does
    ''' not return falls through to Nothing.
    ''' </summary>
    Public Function GetTPPRealTimeHtmlPlayerDetail(ByVal objPlayer As GARMEREX.TPP.BusinessLayer.CTournamentPlayer, ByVal nDetail As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerDetail, Optional ByVal objAddress As GARMEREX.TPP.BusinessLayer.CAddress = Nothing, Optional ByVal objTeams As GARMEREX.TPP.BusinessLayer.CTeams = Nothing) As String
        Select Case nDetail
            Case Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerDetail.AddressCity
                If objAddress Is Nothing Then
                    objAddress = objPlayer.Player.Address
                End If
                If Not objAddress Is Nothing Then
                    Return objAddress.City
                End If
            Case Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerDetail.AddressCityState
                If objAddress Is Nothing Then
                    objAddress = objPlayer.Player.Address
                End If
                If Not objAddress Is Nothing Then
                    Return objAddress.CityStateAP
                End If
            Case Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerDetail.AddressState
                If objAddress Is Nothing Then
                    objAddress = objPlayer.Player.Address
                End If
                If Not objAddress Is Nothing Then
                    Return objAddress.StateAP
                End If
            Case Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerDetail.Club
                Return objPlayer.ClubName
            Case Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerDetail.Team
                If Not objTeams Is Nothing Then
                    Dim objTeam As GARMEREX.TPP.BusinessLayer.CTeam
                    objTeam = objTeams.FindByMember(objPlayer)
                    If Not objTeam Is Nothing Then
                        Return objTeam.Name
                    End If
                End If
        End Select
    End Function

    ''' <summary>
    ''' Maps the chosen name style to the matching player property. A value outside the four cases
    ''' returns Nothing.
    ''' </summary>
    Public Function GetTPPRealTimeHTMLPlayerName(ByVal objPlayer As GARMEREX.TPP.BusinessLayer.CTournamentPlayer, ByVal nDetail As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerName) As String
        Select Case nDetail
            Case Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerName.FullName
                Return objPlayer.NameFull
            Case Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerName.LastNameFirstInitial
                Return objPlayer.NameLastFirstInitial
            Case Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerName.LastNameOnly
                Return objPlayer.LastName
            Case Infrastructure.RealTimeSettings.TPPRealTimeHTMLPlayerName.ReverseName
                Return objPlayer.NameReverse
        End Select
    End Function

    Public Function GetTPPRealTimeHTMLTeamDisplay(ByVal objTeam As GARMEREX.TPP.BusinessLayer.CTeam, ByVal nName As GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLTeamDisplay) As String
        ' TeamName uses the stored team name; every other mode is composed by TeamDisplay with " / "
        ' between parts.
        If nName = GARMEREX.TPP.Infrastructure.RealTimeSettings.TPPRealTimeHTMLTeamDisplay.TeamName Then
            Return objTeam.Name
        Else
            Return objTeam.TeamDisplay(nName, " / ")
        End If
    End Function
#End Region
End Module
