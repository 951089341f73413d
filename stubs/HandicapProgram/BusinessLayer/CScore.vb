' Stand-in for the GARMEREX Handicap Program (a host program of the maker, not rebuilt): posting
' scores into its store. A score for a GARMEREX number that is no member of the store is kept as a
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

        Private Sub New()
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
            drScore("Score") = nScoreESC
            drScore("Rating") = decRating
            drScore("Slope") = nSlope
            drScore("Type") = "HATPC".Substring(CInt(nType), 1)
            drScore("TeeID") = nTeeID
            drScore("Side") = CInt(nSide)
            drScore("Holes") = CInt(nHoles)
            drScore("Offseason") = False
            drScore("CourseName") = szCourseName
            If nScoreHBH IsNot Nothing Then
                For nHole As Integer = 1 To Math.Min(18, nScoreHBH.Length)
                    drScore("Score" & nHole) = nScoreHBH(nHole - 1)
                Next
            End If
            CStore.Table("Score").Rows.Add(drScore)
            CStore.Save()
            Return PostAnyScoreResults.OK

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

    End Class

End Namespace
