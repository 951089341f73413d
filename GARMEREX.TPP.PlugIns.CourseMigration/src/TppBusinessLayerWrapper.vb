' Moves club, course, tee and hole records into the collections of the host's TPP engine, taking
' them either from DataRow rows with columns such as "CourseClub.Name" or from CALSAVIA
' structures. Each Process method looks the record up in its parent's collection: clubs and
' courses by name, tees by name and gender, holes by number. It then adds a new object or
' overwrites the one it found, and returns the result for the next level down. Flags set while a
' club and a course are processed decide whether later course and tee steps prompt or update. The
' user's answer in the duplicate-course dialog can be kept for every later course.
Option Strict On
Option Explicit On
Imports TppBL = GARMEREX.TPP.BusinessLayer
Imports TppInfra = GARMEREX.TPP.Infrastructure
Imports CALSAVIAInterface = GARMEREX.Infrastructure.COM.CALSAVIAInterface
Imports GARMEREX.Infrastructure.ADO

''' <summary>
''' Imports clubs, courses, tees and holes from DataRow rows or CALSAVIA structures. State is kept
''' between calls, so ProcessClub, ProcessCourse, ProcessTee and ProcessHole must be called in that
''' order for each record.
''' </summary>
Friend Class TppBusinessLayerWrapper

    Private m_TppEngine As TppBL.CTPPEngine
    Private m_Clubs As TppBL.CCourseClubs
    ''' <summary>
    ''' These fields hold the current club, address, course, tee and hole. Each Process step
    ''' overwrites its own fields, and the Import helpers set m_Club, m_Course, m_Tee and m_Hole
    ''' directly rather than returning values.
    ''' </summary>
    Private m_Club As TppBL.CCourseClub
    Private m_Address As TppBL.CAddress
    Private m_Courses As TppBL.CCourses
    Private m_Course As TppBL.CCourse
    Private m_Tees As TppBL.CCourseTees
    Private m_Tee As TppBL.CCourseTee
    Private m_Holes As TppBL.CCourseHoles
    Private m_Hole As TppBL.CCourseHole
    ''' <summary>
    ''' True when the last ProcessClub found its club by name; only then can ProcessCourse raise the
    ''' duplicate-course dialog.
    ''' </summary>
    Private m_bClubNameExists As Boolean
    ''' <summary>
    ''' Only the CALSAVIA ProcessCourse sets this True. While it is True, the CALSAVIA ProcessTee
    ''' updates a found tee; otherwise it adds a new one.
    ''' </summary>
    Private m_bCourseNameExists As Boolean
    ''' <summary>
    ''' Once the user ticks chkApply, no further dialog is shown, and m_Result from that dialog is
    ''' reused for every later duplicate course handled by this instance.
    ''' </summary>
    Private m_bApplyToAll As Boolean
    Private m_frmAlertTpp As frmAlertStructures
    Private m_frmAlertStructures As frmAlertStructures
    ''' <summary>
    ''' Answer of the most recent duplicate-course dialog; it persists between calls so it can be
    ''' reapplied while m_bApplyToAll is set.
    ''' </summary>
    Private m_Result As DialogResult

    ''' <summary>
    ''' The cast of the host's engine throws InvalidCastException if it is not a CTPPEngine. The
    ''' club collection is loaded once here, so every ProcessClub call searches and adds to the same
    ''' collection.
    ''' </summary>
    Friend Sub New()
        m_TppEngine = CType(g_objHost.TPPEngine, TppBL.CTPPEngine)
        m_Clubs = m_TppEngine.CourseClubs()
    End Sub

    ''' <summary>
    ''' Looks the club up by its name column. A found club has its names and address overwritten
    ''' from the row; otherwise a new club is added. Either way m_Club holds the club that is
    ''' returned.
    ''' </summary>
    Friend Function ProcessClub(ByVal Club As DataRow) As TppBL.CCourseClub
        m_Club = m_Clubs.Find(Club("CourseClub.Name").ToString)
        If IsNothing(m_Club) Then
            m_bClubNameExists = False
            ImportClub(Club)
        Else
            m_bClubNameExists = True
            ImportClub(Club, m_Club)
        End If
        Return m_Club
    End Function

    Private Sub ImportClub(ByVal Club As DataRow)
        ' Zip is cut to its first 10 characters. The test uses the trimmed length but the cut
        ' applies to the raw string, so "123456789012" becomes "1234567890", while "1234567890 "
        ' with a trailing space stays 11 characters.
        Dim Zip As String = OLEDB.NullToValue(Club("Zip"), "").ToString
        If Zip.Trim.Length > 10 Then
            Zip = Zip.Substring(0, 10)
        End If

        ' Null columns become empty strings, and the three trailing address arguments are passed
        ' as empty strings.
        m_Address = New TppBL.CAddress(OLEDB.NullToValue(Club("Address"), "").ToString, _
                            OLEDB.NullToValue(Club("City"), "").ToString, _
                            OLEDB.NullToValue(Club("State"), "").ToString, _
                            Zip, _
                            "", _
                            "", _
                            "")
        ' The same CAddress instance is passed in both address positions; the club returned by Add
        ' becomes m_Club, which ProcessClub returns.
        m_Club = m_Clubs.Add(OLEDB.NullToValue(Club("CourseClub.Name"), "").ToString, _
                            OLEDB.NullToValue(Club("CourseClub.NameShort"), "").ToString, _
                            Nothing, _
                            Nothing, _
                            m_Address, _
                            m_Address, _
                            0, _
                            True)
    End Sub

    Private Sub ImportClub(ByVal Club As DataRow, ByVal ExistingClub As TppBL.CCourseClub)
        Dim Zip As String = OLEDB.NullToValue(Club("Zip"), "").ToString
        If Zip.Trim.Length > 10 Then
            Zip = Zip.Substring(0, 10)
        End If
        'Update existing object
        ExistingClub.Name = OLEDB.NullToValue(Club("CourseClub.Name"), "").ToString
        ExistingClub.ShortName = OLEDB.NullToValue(Club("CourseClub.NameShort"), "").ToString
        ' The club's own Update runs before the address is touched; the address is then saved
        ' separately through its own Update, so both calls are needed to store the whole record.
        ExistingClub.Update(False)
        ' m_Address now refers to the club's existing address object, which is edited in place
        ' rather than replaced.
        m_Address = ExistingClub.CourseAddress
        m_Address.Address = OLEDB.NullToValue(Club("Address"), "").ToString
        m_Address.City = OLEDB.NullToValue(Club("City"), "").ToString
        m_Address.State = OLEDB.NullToValue(Club("State"), "").ToString
        m_Address.Zip = Zip
        m_Address.Update()

    End Sub

    ''' <summary>
    ''' Unlike the DataRow overload, a club found by name is returned untouched; only a missing club
    ''' is created.
    ''' </summary>
    Friend Function ProcessClub(ByVal ClubStructure As CALSAVIAInterface.CALSAVIACourseInformation) As TppBL.CCourseClub
        m_Club = m_Clubs.Find(CheckClubName(ClubStructure))
        If IsNothing(m_Club) Then
            m_bClubNameExists = False
            ImportClubStructure(ClubStructure)
        Else
            m_bClubNameExists = True
        End If
        Return m_Club
    End Function

    Private Sub ImportClubStructure(ByVal ClubStructure As CALSAVIAInterface.CALSAVIACourseInformation)
        ' The club number is stored as an integer once its dashes are removed, so "12-345" becomes
        ' 12345. Any other non-digit character, an empty number, or a value beyond Int32 makes
        ' Convert.ToInt32 throw.
        m_Club = m_Clubs.Add(CheckClubName(ClubStructure), Nothing, Nothing, Nothing, Nothing, Nothing, Convert.ToInt32(ClubStructure.ClubNumber.Replace("-", "")), True)
    End Sub

    ''' <summary>
    ''' Maps a missing club name to an empty string, so Find and Add always receive a string.
    ''' </summary>
    Private Function CheckClubName(ByVal ClubStructure As CALSAVIAInterface.CALSAVIACourseInformation) As String
        If Not ClubStructure.ClubName Is Nothing Then
            Return ClubStructure.ClubName
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' A dialog is raised only when the club already existed and the course name is found in it; a
    ''' new club or an unmatched name always adds a course. OK adds a second course under the same
    ''' name, Retry overwrites the found one, and Ignore returns Nothing. Any other answer returns
    ''' the found course unchanged.
    ''' </summary>
    Friend Function ProcessCourse(ByVal Club As TppBL.CCourseClub, ByVal Course As DataRow) As TppBL.CCourse
        m_Courses = Club.Courses()
        ' A DBNull name gives an empty search string here, since DBNull.ToString returns
        ' String.Empty.
        m_Course = m_Courses.Find(Course("CourseName.Name").ToString)
        If m_bClubNameExists And Not m_Course Is Nothing Then
            If Not m_bApplyToAll Then
                m_frmAlertTpp = New frmAlertStructures(Course("CourseName.Name").ToString)
                m_Result = m_frmAlertTpp.ShowDialog()
                m_bApplyToAll = m_frmAlertTpp.chkApply.Checked
                m_frmAlertTpp.Dispose()
            End If
            ' Processes pending window messages, such as repainting where the closed dialog was,
            ' before the import carries on; it also runs when no dialog was shown because
            ' Apply-to-all was set.
            Application.DoEvents()
            If m_Result = DialogResult.OK Then
                ImportCourse(Course)
            ElseIf m_Result = DialogResult.Retry Then
                ImportCourse(Course, m_Course)
            ElseIf m_Result = DialogResult.Ignore Then
                m_Course = Nothing
            End If
        Else
            m_bCourseNameExists = False
            ImportCourse(Course)
        End If
        Return m_Course
    End Function

    ''' <summary>
    ''' Adds to whatever collection ProcessCourse stored in m_Courses just before, that is, the
    ''' courses of the club passed to it.
    ''' </summary>
    Private Sub ImportCourse(ByVal Course As DataRow)
        m_Course = m_Courses.Add(OLEDB.NullToValue(Course("CourseName.Name"), "").ToString, _
                                OLEDB.NullToValue(Course("CourseName.NameShort"), "").ToString, _
                                0, _
                                True)
    End Sub

    Private Sub ImportCourse(ByVal Course As DataRow, ByVal ExistingCourse As TppBL.CCourse)
        ExistingCourse.Name = OLEDB.NullToValue(Course("CourseName.Name"), "").ToString
        ExistingCourse.ShortName = OLEDB.NullToValue(Course("CourseName.NameShort"), "").ToString
        ExistingCourse.Update(False)
    End Sub

    ''' <summary>
    ''' Follows the same dialog rules as the DataRow overload. It also sets m_bCourseNameExists to
    ''' True whenever a matching course is found, which later lets ProcessTee update found tees. The
    ''' dialog shows the structure's FullName rather than the bare course name.
    ''' </summary>
    Friend Function ProcessCourse(ByVal Club As TppBL.CCourseClub, ByVal CourseStructure As CALSAVIAInterface.CALSAVIACourseInformation) As TppBL.CCourse
        Dim sName As String = CheckCourseName(CourseStructure)
        m_Courses = Club.Courses()
        m_Course = m_Courses.Find(sName)
        If m_bClubNameExists And Not m_Course Is Nothing Then
            m_bCourseNameExists = True
            If Not m_bApplyToAll Then
                m_frmAlertStructures = New frmAlertStructures(CourseStructure.FullName)
                m_Result = m_frmAlertStructures.ShowDialog()
                m_bApplyToAll = m_frmAlertStructures.chkApply.Checked
                m_frmAlertStructures.Dispose()
            End If
            Application.DoEvents()
            If m_Result = DialogResult.OK Then
                ImportCourseStructure(CourseStructure)
            ElseIf m_Result = DialogResult.Retry Then
                ImportCourseStructure(CourseStructure, m_Course)
            ElseIf m_Result = DialogResult.Ignore Then
                m_Course = Nothing
            End If
        Else
            m_bCourseNameExists = False
            ImportCourseStructure(CourseStructure)
        End If
        Return m_Course
    End Function

    Private Sub ImportCourseStructure(ByVal CourseStructure As CALSAVIAInterface.CALSAVIACourseInformation)
        ' The course number is built from the club number with its dashes stripped, as in
        ' ImportClubStructure, so the same conversion rules and exceptions apply.
        m_Course = m_Courses.Add(CheckCourseName(CourseStructure), _
                                Nothing, _
                                Convert.ToInt32(CourseStructure.ClubNumber.Replace("-", "")), _
                                True)
    End Sub

    Private Sub ImportCourseStructure(ByVal CourseStructure As CALSAVIAInterface.CALSAVIACourseInformation, ByVal ExistingCourse As TppBL.CCourse)

    End Sub

    ''' <summary>
    ''' Maps a missing course name to an empty string for Find and Add.
    ''' </summary>
    Private Function CheckCourseName(ByVal CourseStructure As CALSAVIAInterface.CALSAVIACourseInformation) As String
        If Not CourseStructure.CourseName Is Nothing Then
            Return CourseStructure.CourseName
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Tees are matched on name plus gender. "M" searches male tees, and every other code,
    ''' including empty or DBNull, searches female tees. A match is overwritten from the row,
    ''' otherwise a new tee is added; unlike the CALSAVIA overload, no course flag is consulted.
    ''' </summary>
    Friend Function ProcessTee(ByVal Course As TppBL.CCourse, ByVal Tee As DataRow) As TppBL.CCourseTee
        m_Tees = Course.Tees()
        If Tee("Gender").ToString = "M" Then
            m_Tee = m_Tees.Find(Tee("Name").ToString, TppInfra.TPPGender.Male)
        Else
            m_Tee = m_Tees.Find(Tee("Name").ToString, TppInfra.TPPGender.Female)
        End If
        If m_Tee Is Nothing Then
            ImportTee(Tee)
        Else
            ImportTee(Tee, m_Tee)
        End If
        Return m_Tee
    End Function

    Private Sub ImportTee(ByVal Tee As DataRow)
        Dim Gender As TppInfra.TPPGender
        ' Unlike the lookup, only "F" maps to Female here; any other code leaves Gender at the
        ' enum's default value.
        If Tee("Gender").ToString = "M" Then
            Gender = TppInfra.TPPGender.Male
        ElseIf Tee("Gender").ToString = "F" Then
            Gender = TppInfra.TPPGender.Female
        End If

        ' Rating and slope columns are cast with no null default, so a DBNull in any of them makes
        ' CType throw InvalidCastException.
        m_Tee = m_Tees.Add(CType(OLEDB.NullToValue(Tee("Name"), ""), String), _
                            Gender, _
                            CType(Tee("Rating18"), Decimal), _
                            CType(Tee("Slope18"), Short), _
                            CType(Tee("RatingFront9"), Decimal), _
                            CType(Tee("SlopeFront9"), Short), _
                            CType(Tee("RatingBack9"), Decimal), _
                            CType(Tee("SlopeBack9"), Short), _
                            0, _
                            True)
    End Sub

    ''' <summary>
    ''' Every column is written over the found tee, including its name; an unrecognised gender code
    ''' keeps the tee's current gender.
    ''' </summary>
    Private Sub ImportTee(ByVal Tee As DataRow, ByVal ExistingTee As TppBL.CCourseTee)
        ExistingTee.Name = CType(OLEDB.NullToValue(Tee("Name"), ""), String)
        ExistingTee.Rating(TppInfra.TPPSide.Side18) = CType(Tee("Rating18"), Decimal)
        ExistingTee.Slope(TppInfra.TPPSide.Side18) = CType(Tee("Slope18"), Int16)
        ExistingTee.Rating(TppInfra.TPPSide.Front) = CType(Tee("RatingFront9"), Decimal)
        ExistingTee.Slope(TppInfra.TPPSide.Front) = CType(Tee("SlopeFront9"), Int16)
        ExistingTee.Rating(TppInfra.TPPSide.Back) = CType(Tee("RatingBack9"), Decimal)
        ExistingTee.Slope(TppInfra.TPPSide.Back) = CType(Tee("SlopeBack9"), Int16)
        If Tee("Gender").ToString = "M" Then
            ExistingTee.Gender = TppInfra.TPPGender.Male
        ElseIf Tee("Gender").ToString = "F" Then
            ExistingTee.Gender = TppInfra.TPPGender.Female
        End If
        ExistingTee.Update(False)
    End Sub

    ''' <summary>
    ''' Gender is converted by name through Enum.Parse, so the structure's gender must spell a
    ''' TPPGender member or Parse throws ArgumentException. A found tee is updated only when the
    ''' preceding ProcessCourse matched an existing course; in every other case a new tee is added,
    ''' even if one was found.
    ''' </summary>
    Friend Function ProcessTee(ByVal Course As TppBL.CCourse, ByVal TeeStructure As CALSAVIAInterface.CALSAVIATeeInformation) As TppBL.CCourseTee
        m_Tees = Course.Tees()
        m_Tee = m_Tees.Find(CheckTeeName(TeeStructure), CType([Enum].Parse(GetType(TppInfra.TPPGender), TeeStructure.Gender.ToString), TppInfra.TPPGender))
        If m_bCourseNameExists And Not m_Tee Is Nothing Then
            ImportTeeStructure(TeeStructure, m_Tee)
        Else
            ImportTeeStructure(TeeStructure)
        End If
        Return m_Tee
    End Function

    Private Sub ImportTeeStructure(ByVal TeeStructure As CALSAVIAInterface.CALSAVIATeeInformation)
        m_Tee = m_Tees.Add(CheckTeeName(TeeStructure), _
                            CType([Enum].Parse(GetType(TppInfra.TPPGender), TeeStructure.Gender.ToString), TppInfra.TPPGender), _
                            TeeStructure.Rating18, _
                            TeeStructure.Slope18, _
                            TeeStructure.RatingFront9, _
                            TeeStructure.SlopeFront9, _
                            TeeStructure.RatingBack9, _
                            TeeStructure.SlopeBack9, _
                            Nothing, _
                            True)
    End Sub

    Private Sub ImportTeeStructure(ByVal TeeStructure As CALSAVIAInterface.CALSAVIATeeInformation, ByVal ExistingTee As TppBL.CCourseTee)
        ' NullToValue turns a missing tee name into an empty string before the cast to String.
        ExistingTee.Name = CType(OLEDB.NullToValue(TeeStructure.TeeName, ""), String)
        ExistingTee.Rating(TppInfra.TPPSide.Side18) = TeeStructure.Rating18
        ExistingTee.Slope(TppInfra.TPPSide.Side18) = CType(TeeStructure.Slope18, Int16)
        ExistingTee.Rating(TppInfra.TPPSide.Front) = TeeStructure.RatingFront9
        ExistingTee.Slope(TppInfra.TPPSide.Front) = CType(TeeStructure.SlopeFront9, Int16)
        ExistingTee.Rating(TppInfra.TPPSide.Back) = TeeStructure.RatingBack9
        ExistingTee.Slope(TppInfra.TPPSide.Back) = CType(TeeStructure.SlopeBack9, Int16)
        ExistingTee.Gender = CType([Enum].Parse(GetType(TppInfra.TPPGender), TeeStructure.Gender.ToString), TppInfra.TPPGender)
        ExistingTee.Update(False)
    End Sub

    ''' <summary>
    ''' Maps a missing tee name to an empty string for Find and Add.
    ''' </summary>
    Private Function CheckTeeName(ByVal TeeStructure As CALSAVIAInterface.CALSAVIATeeInformation) As String
        If Not TeeStructure.TeeName Is Nothing Then
            Return TeeStructure.TeeName
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Holes are keyed by their number within the tee. The number column has no null default and
    ''' must convert to Int16, while the other columns fall back to 0 when null.
    ''' </summary>
    Friend Function ProcessHole(ByVal Tee As TppBL.CCourseTee, ByVal Hole As DataRow) As TppBL.CCourseHole
        m_Holes = Tee.Holes()
        m_Hole = m_Holes.Find(Convert.ToInt16(Hole("Hole")))
        If m_Hole Is Nothing Then
            ImportHole(Hole)
        Else
            ImportHole(Hole, m_Hole)
        End If
        Return m_Hole
    End Function

    Private Sub ImportHole(ByVal Hole As DataRow)
        ' For example, a row with Hole 7, Yards DBNull and Par 4 adds hole 7 with length 0 and par
        ' 4; the Yards column supplies the length.
        m_Hole = m_Holes.Add(Convert.ToInt16(Hole("Hole")), _
                            Convert.ToInt16(OLEDB.NullToValue(Hole("Yards"), 0)), _
                            Convert.ToInt32(OLEDB.NullToValue(Hole("Pace"), 0)), _
                            Convert.ToInt16(OLEDB.NullToValue(Hole("Par"), 0)), _
                            Convert.ToInt16(OLEDB.NullToValue(Hole("Handicap"), 0)), _
                            0)
    End Sub

    ''' <summary>
    ''' Overwrites every field of the found hole, including its number, which equals the number it
    ''' was found by, and saves it with the parameterless Update.
    ''' </summary>
    Private Sub ImportHole(ByVal Hole As DataRow, ByVal ExistingHole As TppBL.CCourseHole)
        ExistingHole.Hole = Convert.ToInt16(Hole("Hole"))
        ExistingHole.Length = Convert.ToInt16(OLEDB.NullToValue(Hole("Yards"), 0))
        ExistingHole.Pace = Convert.ToInt32(OLEDB.NullToValue(Hole("Pace"), 0))
        ExistingHole.Par = Convert.ToInt16(OLEDB.NullToValue(Hole("Par"), 0))
        ExistingHole.Handicap = Convert.ToInt16(OLEDB.NullToValue(Hole("Handicap"), 0))
        ExistingHole.Update()
    End Sub

    ''' <summary>
    ''' Looks the hole up by number among CTee's holes, then adds it or overwrites it from the
    ''' structure; unlike courses and tees, no flag or dialog decides whether a found hole is
    ''' updated.
    ''' </summary>
    Friend Function ProcessHole(ByVal CTee As TppBL.CCourseTee, ByVal Tee As CALSAVIAInterface.CALSAVIATeeInformation, ByVal Hole As CALSAVIAInterface.CALSAVIAHoleInformation) As TppBL.CCourseHole
        m_Holes = CTee.Holes()
        m_Hole = m_Holes.Find(Convert.ToInt16(Hole.Hole))
        If IsNothing(m_Hole) Then ImportHoleStructure(Hole) Else ImportHoleStructure(Hole, m_Hole)
        Return m_Hole
    End Function

    ''' <summary>
    ''' HandicapAllocation supplies the handicap. Hole, Par and HandicapAllocation pass through
    ''' Convert.ToInt16, which throws OverflowException for values outside the Int16 range.
    ''' </summary>
    Private Sub ImportHoleStructure(ByVal HoleStructure As CALSAVIAInterface.CALSAVIAHoleInformation)
        m_Hole = m_Holes.Add(Convert.ToInt16(HoleStructure.Hole), _
                            HoleStructure.Length, _
                            HoleStructure.Pace, _
                            Convert.ToInt16(HoleStructure.Par), _
                            Convert.ToInt16(HoleStructure.HandicapAllocation), _
                            0)
    End Sub

    Private Sub ImportHoleStructure(ByVal HoleStructure As CALSAVIAInterface.CALSAVIAHoleInformation, ByVal ExistingHole As TppBL.CCourseHole)
        ExistingHole.Hole = Convert.ToInt16(HoleStructure.Hole)
        ExistingHole.Length = HoleStructure.Length
        ExistingHole.Pace = HoleStructure.Pace
        ExistingHole.Par = Convert.ToInt16(HoleStructure.Par)
        ExistingHole.Handicap = Convert.ToInt16(HoleStructure.HandicapAllocation)
        ExistingHole.Update()
    End Sub

End Class
