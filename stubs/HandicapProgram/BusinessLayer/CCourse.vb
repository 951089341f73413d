' Stand-in for the GARMEREX Handicap Program (a host program of the maker, not rebuilt): the
' courses, tees and holes of its store. A course marked Selected is one of the club's courses; one
' marked SelectedArea comes from the association's course rating and slope database.
Imports GARMEREX.CALSAVIA.Infrastructure

Namespace GARMEREX.CALSAVIA.BusinessLayer

    Public Class CCourseTee

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The tees (0: any) of a course and of a club, with their course and club. With neither
        ''' bSelected nor bSelectedArea every course's tees are listed, else those of the courses
        ''' marked so.
        ''' </summary>
        Public Shared Function Listing(ByVal nTeeID As Integer, ByVal nCourseID As Integer, ByVal nCourseClubID As Integer, ByVal nGender As CALSAVIAGender, ByVal bSelected As Boolean, ByVal bSelectedArea As Boolean) As CListing
            Dim dtTee As DataTable = CStore.Table("Tee")
            Dim dt As DataTable = dtTee.Clone()
            dt.Columns.Add("CourseClubID", GetType(Integer))
            dt.Columns.Add("CourseNumber", GetType(Integer))
            dt.Columns.Add("CourseName", GetType(String))
            dt.Columns.Add("AssociationNumber", GetType(Integer))
            dt.Columns.Add("ClubNumber", GetType(Integer))
            dt.Columns.Add("CourseClubName", GetType(String))
            dt.Columns.Add("Selected", GetType(Boolean))
            dt.Columns.Add("SelectedArea", GetType(Boolean))

            For Each drCourse As DataRow In CStore.Table("Course").Select("", "ClubID, CourseNumber, CourseID")
                If nCourseID <> 0 AndAlso Not Object.Equals(drCourse("CourseID"), nCourseID) Then Continue For
                If nCourseClubID <> 0 AndAlso Not Object.Equals(drCourse("ClubID"), nCourseClubID) Then Continue For
                Dim bCourseSelected As Boolean = CBool(drCourse("Selected"))
                Dim bCourseSelectedArea As Boolean = CBool(drCourse("SelectedArea"))
                If (bSelected OrElse bSelectedArea) AndAlso Not ((bSelected AndAlso bCourseSelected) OrElse (bSelectedArea AndAlso bCourseSelectedArea)) Then Continue For
                Dim drClub As DataRow = Nothing
                For Each dr As DataRow In CStore.Table("Club").Rows
                    If Object.Equals(dr("ClubID"), drCourse("ClubID")) Then drClub = dr
                Next
                For Each drTee As DataRow In dtTee.Select("CourseID = " & CInt(drCourse("CourseID")), "TeeNumber, TeeID")
                    If nTeeID <> 0 AndAlso Not Object.Equals(drTee("TeeID"), nTeeID) Then Continue For
                    If nGender <> CALSAVIAGender.Unknown AndAlso (String.Compare(drTee("Gender").ToString(), "M", True) = 0) <> (nGender = CALSAVIAGender.Male) Then Continue For
                    Dim drNew As DataRow = dt.NewRow()
                    For Each dc As DataColumn In dtTee.Columns
                        drNew(dc.ColumnName) = drTee(dc)
                    Next
                    drNew("CourseClubID") = drCourse("ClubID")
                    drNew("CourseNumber") = drCourse("CourseNumber")
                    drNew("CourseName") = drCourse("Name")
                    If drClub IsNot Nothing Then
                        drNew("AssociationNumber") = drClub("AssociationNumber")
                        drNew("ClubNumber") = drClub("ClubNumber")
                        drNew("CourseClubName") = drClub("Name")
                    End If
                    drNew("Selected") = bCourseSelected
                    drNew("SelectedArea") = bCourseSelectedArea
                    dt.Rows.Add(drNew)
                Next
            Next
            Return New CListing(dt)
        End Function

    End Class

    Public Class CCourseHole

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The holes of a tee, by hole number; 0 for any tee, hole ID or hole.
        ''' </summary>
        Public Shared Function Listing(ByVal nTeeID As Integer, ByVal nHoleID As Integer, ByVal nHole As Integer) As CListing
            Return CListing.FromTable("Hole", Function(dr) (nTeeID = 0 OrElse Object.Equals(dr("TeeID"), nTeeID)) AndAlso (nHoleID = 0 OrElse Object.Equals(dr("HoleID"), nHoleID)) AndAlso (nHole = 0 OrElse Object.Equals(dr("Hole"), nHole)), "TeeID, Hole")
        End Function

    End Class

End Namespace
