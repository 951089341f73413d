' Stand-in for the GARMEREX Handicap Program (a host program of the maker, not rebuilt): the scores
' of its store. A score posted for a GARMEREX number that is no member of the store is kept as a
' guest score under the name and gender given.
Imports GARMEREX.CALSAVIA.Infrastructure

Namespace GARMEREX.CALSAVIA.BusinessLayer

    Public Class CScore

        Public Enum PostAnyScoreResults
            OK = 0
            Offseason = 4
            Golfer9Score18 = 7
            ScoreMissing = 9
            DateInvalid = 11
        End Enum

        Private m_dr As DataRow

        Private Sub New(ByVal dr As DataRow)
            m_dr = dr
        End Sub

        ''' <summary>
        ''' Posts an adjusted (ESC) score, with its hole scores where given. A member's score is
        ''' refused in the off-season of the member's club (or when bIsOffseason says so), and an
        ''' 18-hole score from a nine-hole member.
        ''' </summary>
        Public Shared Function PostAnyScore(ByVal nGARMEREXNumber As Integer, ByVal nIgnoreWarnings As Integer, ByVal nScoreESC As Integer, ByVal decRating As Decimal, ByVal nSlope As Integer, ByVal dtPlayed As Date, ByVal nType As CALSAVIAScoreType, ByVal nTeeID As Integer, ByVal nSide As CALSAVIASide, ByVal bIsOffseason As Boolean, ByVal nHoles As CALSAVIAHoles, ByVal nGender As CALSAVIAGender, ByVal szName As String, ByVal nScoreHBH() As Integer, ByVal szCourseName As String) As PostAnyScoreResults

            If nScoreESC <= 0 OrElse decRating <= 0 OrElse nSlope <= 0 Then Return PostAnyScoreResults.ScoreMissing
            If dtPlayed.Date > Date.Today Then Return PostAnyScoreResults.DateInvalid

            Dim drPlayer As DataRow = Nothing
            For Each dr As DataRow In CStore.Table("Player").Rows
                If Object.Equals(dr("GARMEREXNumber"), nGARMEREXNumber) Then drPlayer = dr
            Next

            If drPlayer IsNot Nothing Then
                If nHoles = CALSAVIAHoles.Holes18 AndAlso CInt(drPlayer("Holes")) = 9 Then Return PostAnyScoreResults.Golfer9Score18
                If bIsOffseason OrElse IsOffseason(CInt(drPlayer("ClubID")), dtPlayed) Then Return PostAnyScoreResults.Offseason
            End If

            AddRow(drPlayer, nGARMEREXNumber, szName, nGender, nScoreESC, nScoreHBH, decRating, nSlope, dtPlayed, nType, nTeeID, nSide, CInt(nHoles), False, Nothing, szCourseName)
            Return PostAnyScoreResults.OK

        End Function

        ''' <summary>
        ''' Adds a member's hole-by-hole score (its total the sum of the holes); Nothing when the
        ''' store has no member with that ID.
        ''' </summary>
        Public Shared Function Add(ByVal nPlayerID As Integer, ByVal nScoreHole() As Integer, ByVal decRating As Decimal, ByVal nSlope As Integer, ByVal dtPlayed As Date, ByVal nType As CALSAVIAScoreType, ByVal bInternet As Boolean, ByVal nTeeID As Integer, ByVal nSide As CALSAVIASide, ByVal bOffseason As Boolean, ByVal nHoles As CALSAVIAHoles, ByVal decIndexAtTime As Decimal) As CScore
            Return AddHoleScore(nPlayerID, nScoreHole, decRating, nSlope, dtPlayed, nType, nTeeID, nSide, CInt(nHoles), bOffseason, decIndexAtTime)
        End Function

        Friend Shared Function AddHoleScore(ByVal nPlayerID As Integer, ByVal nScoreHole() As Integer, ByVal decRating As Decimal, ByVal nSlope As Integer, ByVal dtPlayed As Date, ByVal nType As CALSAVIAScoreType, ByVal nTeeID As Integer, ByVal nSide As CALSAVIASide, ByVal nHoles As Integer, ByVal bOffseason As Boolean, ByVal decIndexAtTime As Decimal) As CScore
            Dim drPlayer As DataRow = Nothing
            For Each dr As DataRow In CStore.Table("Player").Rows
                If Object.Equals(dr("PlayerID"), nPlayerID) Then drPlayer = dr
            Next
            If drPlayer Is Nothing Then Return Nothing
            Dim nScore As Integer = 0
            For Each nHoleScore As Integer In nScoreHole
                nScore += nHoleScore
            Next
            Return New CScore(AddRow(drPlayer, CInt(drPlayer("GARMEREXNumber")), Nothing, CALSAVIAGender.Unknown, nScore, nScoreHole, decRating, nSlope, dtPlayed, nType, nTeeID, nSide, nHoles, bOffseason, decIndexAtTime, Nothing))
        End Function

        Private Shared Function AddRow(ByVal drPlayer As DataRow, ByVal nGARMEREXNumber As Integer, ByVal szName As String, ByVal nGender As CALSAVIAGender, ByVal nScore As Integer, ByVal nScoreHole() As Integer, ByVal decRating As Decimal, ByVal nSlope As Integer, ByVal dtPlayed As Date, ByVal nType As CALSAVIAScoreType, ByVal nTeeID As Integer, ByVal nSide As CALSAVIASide, ByVal nHoles As Integer, ByVal bOffseason As Boolean, ByVal objIndexAtTime As Object, ByVal szCourseName As String) As DataRow
            Dim drScore As DataRow = CStore.Table("Score").NewRow()
            If drPlayer IsNot Nothing Then
                drScore("PlayerID") = drPlayer("PlayerID")
                szName = String.Format("{0}, {1}", drPlayer("LastName"), drPlayer("FirstName"))
                nGender = If(String.Compare(drPlayer("Gender").ToString(), "M", True) = 0, CALSAVIAGender.Male, CALSAVIAGender.Female)
            End If
            drScore("GARMEREXNumber") = nGARMEREXNumber
            drScore("Name") = szName
            drScore("Gender") = If(nGender = CALSAVIAGender.Male, "M", "F")
            drScore("DatePlayed") = dtPlayed.Date
            drScore("DatePosted") = Date.Today
            drScore("Score") = nScore
            drScore("Rating") = decRating
            drScore("Slope") = nSlope
            drScore("Type") = "HATPC".Substring(CInt(nType), 1)
            drScore("TeeID") = nTeeID
            drScore("Side") = CInt(nSide)
            drScore("Holes") = nHoles
            drScore("Offseason") = bOffseason
            If objIndexAtTime IsNot Nothing Then drScore("IndexAtTime") = objIndexAtTime
            drScore("CourseName") = szCourseName
            If nScoreHole IsNot Nothing Then
                For nHole As Integer = 1 To Math.Min(18, nScoreHole.Length)
                    If nScoreHole(nHole - 1) > 0 Then drScore("Score" & nHole) = nScoreHole(nHole - 1)
                Next
            End If
            CStore.Table("Score").Rows.Add(drScore)
            CStore.Save()
            Return drScore
        End Function

        ''' <summary>
        ''' True when the member's club is out of season on that date.
        ''' </summary>
        Public Shared Function IsScoreOffseason(ByVal nPlayerID As Integer, ByVal dtPlayed As Date, ByVal nType As CALSAVIAScoreType) As Boolean
            For Each drPlayer As DataRow In CStore.Table("Player").Rows
                If Object.Equals(drPlayer("PlayerID"), nPlayerID) Then Return IsOffseason(CInt(drPlayer("ClubID")), dtPlayed)
            Next
            Return False
        End Function

        ''' <summary>
        ''' A club without a full season plays from SeasonBegin to SeasonEnd each year (by month
        ''' and day).
        ''' </summary>
        Private Shared Function IsOffseason(ByVal nClubID As Integer, ByVal dtPlayed As Date) As Boolean
            For Each drClub As DataRow In CStore.Table("Club").Rows
                If Object.Equals(drClub("ClubID"), nClubID) AndAlso Not CBool(drClub("FullSeason")) AndAlso Not drClub.IsNull("SeasonBegin") AndAlso Not drClub.IsNull("SeasonEnd") Then
                    Dim nPlayed As Integer = dtPlayed.Month * 100 + dtPlayed.Day
                    Dim nBegin As Integer = CDate(drClub("SeasonBegin")).Month * 100 + CDate(drClub("SeasonBegin")).Day
                    Dim nEnd As Integer = CDate(drClub("SeasonEnd")).Month * 100 + CDate(drClub("SeasonEnd")).Day
                    If nBegin <= nEnd Then Return nPlayed < nBegin OrElse nPlayed > nEnd
                    Return nPlayed < nBegin AndAlso nPlayed > nEnd
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' The scores with that ID and of that member (0: any), played and posted within the dates
        ''' given (an unset date: no bound), newest first. The store keeps no trend or active marks,
        ''' so every score counts for both.
        ''' </summary>
        Public Shared Function Listing(ByVal nScoreID As Integer, ByVal nPlayerID As Integer, ByVal dtPlayedBegin As Date, ByVal dtPlayedEnd As Date, ByVal dtPostedBegin As Date, ByVal dtPostedEnd As Date, ByVal bTrendOnly As Boolean, ByVal bActiveOnly As Boolean) As CListing
            Return CListing.FromTable("Score", _
                Function(dr) (nScoreID = 0 OrElse Object.Equals(dr("ScoreID"), nScoreID)) _
                    AndAlso (nPlayerID = 0 OrElse Object.Equals(dr("PlayerID"), nPlayerID)) _
                    AndAlso Within(dr("DatePlayed"), dtPlayedBegin, dtPlayedEnd) _
                    AndAlso Within(dr("DatePosted"), dtPostedBegin, dtPostedEnd), _
                "DatePlayed DESC, ScoreID DESC")
        End Function

        Private Shared Function Within(ByVal objDate As Object, ByVal dtBegin As Date, ByVal dtEnd As Date) As Boolean
            If TypeOf objDate Is DBNull Then Return dtBegin = Date.MinValue AndAlso dtEnd = Date.MinValue
            Return (dtBegin = Date.MinValue OrElse CDate(objDate) >= dtBegin) AndAlso (dtEnd = Date.MinValue OrElse CDate(objDate) <= dtEnd)
        End Function

    End Class

    ''' <summary>
    ''' A nine-hole score of a member.
    ''' </summary>
    Public Class CScore9

        Private Sub New()
        End Sub

        Public Shared Function Add(ByVal nPlayerID As Integer, ByVal nScoreHole() As Integer, ByVal decRating As Decimal, ByVal nSlope As Integer, ByVal dtPlayed As Date, ByVal nType As CALSAVIAScoreType, ByVal nTeeID As Integer, ByVal nSide As CALSAVIASide, ByVal nHoles As CALSAVIAHoles, ByVal decIndexAtTime As Decimal) As CScore
            Return CScore.AddHoleScore(nPlayerID, nScoreHole, decRating, nSlope, dtPlayed, nType, nTeeID, nSide, 9, False, decIndexAtTime)
        End Function

    End Class

End Namespace
