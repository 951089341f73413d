' Represents one set of tees on a course: its name, gender, colours, turn times, and the rating
' and slope for the front nine, back nine and full eighteen. LoadValues fills the fields from
' data. Update first settles name uniqueness through IsUnique or SetUniqueName, then saves every
' field through one stored procedure and takes back the record ID. Holes are loaded lazily into a
' CCourseHoles collection bound to this tee. Compare ranks tees by their eighteen-hole slope and
' rating. The parent course supplies the ID for the uniqueness checks and the prefix for FullName
' and FullShortName.
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.Infrastructure.ADO.SQLServer
Imports System.Data.SqlClient


Public Class CCourseTee

    Private m_szName As String
    Private m_nID As Integer
    ''' <summary>
    ''' Update saves this value as the course ID, while IsUnique and SetUniqueName use the parent
    ''' course's ID. Keep the two equal so a tee is checked against the same course it is saved
    ''' under.
    ''' </summary>
    Private m_nCourseID As Integer
    Private m_nACRDBID As Integer
    ''' <summary>
    ''' The constructor sizes this array and the rating array to three entries, indexes 0 to 2. Both
    ''' are indexed directly by the TPPSide value, so Front, Back and Side18 must fall within that
    ''' range.
    ''' </summary>
    Private m_nSlope() As Integer
    Private m_nTurnTimeFront As Integer
    Private m_nTurnTimeBack As Integer
    Private m_Forecolor As Color
    Private m_Backcolor As Color
    Private m_sRating() As Decimal
    Private m_Gender As TPPGender

    ''' <summary>
    ''' Created on the first Holes() call and reused afterwards.
    ''' </summary>
    Private m_objCCourseHoles As CCourseHoles

    Private m_objCourse As CCourse

    Friend Sub SetCourse(ByVal obj As CCourse)
        m_objCourse = obj
    End Sub

    Public Function Course() As CCourse
        Course = m_objCourse
    End Function

    ''' <summary>
    ''' Only Friend code can set this; public callers read the same value through CourseTeeID.
    ''' </summary>
    Friend Property ID() As Integer
        Get
            ID = m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = CInt(Value)
        End Set
    End Property

    Public Property ACRDBID() As Integer
        Get
            ACRDBID = m_nACRDBID
        End Get
        Set(ByVal Value As Integer)
            m_nACRDBID = CInt(Value)
        End Set
    End Property

    Public ReadOnly Property CourseTeeID() As Integer
        Get
            Return m_nID
        End Get
    End Property

    Public Property Name() As String
        Get
            Return m_szName
        End Get
        Set(ByVal Value As String)
            m_szName = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the default property, so tee(TPPSide.Front) reads the front-nine rating. A side
    ''' outside 0 to 2 throws IndexOutOfRangeException.
    ''' </summary>
    Default Public Property Rating(ByVal side As TPPSide) As Decimal
        Get
            Rating = m_sRating(side)
        End Get
        Set(ByVal Value As Decimal)
            m_sRating(side) = Value
        End Set
    End Property

    ''' <summary>
    ''' Indexed by side in the same way as Rating, with the same 0 to 2 bound.
    ''' </summary>
    Public Property Slope(ByVal side As TPPSide) As Integer
        Get
            Slope = m_nSlope(side)
        End Get
        Set(ByVal Value As Integer)
            m_nSlope(side) = Value
        End Set
    End Property

    Public Property Backcolor() As Color
        Get
            BackColor = m_Backcolor
        End Get
        Set(ByVal Value As Color)
            m_Backcolor = Value
        End Set
    End Property

    Public Property Forecolor() As Color
        Get
            ForeColor = m_Forecolor
        End Get
        Set(ByVal Value As Color)
            m_Forecolor = Value
        End Set
    End Property

    Public Property CourseID() As Integer
        Get
            CourseID = m_nCourseID
        End Get
        Set(ByVal Value As Integer)
            m_nCourseID = Value
        End Set
    End Property

    Public Property Gender() As TPPGender
        Get
            Return m_Gender
        End Get
        Set(ByVal Value As TPPGender)
            m_Gender = Value
        End Set
    End Property

    ''' <summary>
    ''' The first call builds the collection, whose constructor loads it. Each later call runs
    ''' Load() again on that same object, so references handed out earlier stay current.
    ''' </summary>
    Public Function Holes() As CCourseHoles
        If m_objCCourseHoles Is Nothing Then
            m_objCCourseHoles = New CCourseHoles(Me)
        Else
            m_objCCourseHoles.Load()
        End If

        Holes = m_objCCourseHoles
    End Function

    ''' <summary>
    ''' Return the full name of the course tee
    ''' </summary>
    ''' <param name="bIncludeGender">True if gender is to be appended to the name</param>
    ''' <returns>full name of the CCourseTee</returns>
    ''' <remarks></remarks>
    Public Function FullName(Optional ByVal bIncludeGender As Boolean = False) As String
        Dim szRetVal As String

        ' Without a course, szRetVal starts as Nothing, which &= treats as empty, and Trim removes
        ' the leading space. A tee named Blue gives "- Blue"; with course Oak and bIncludeGender
        ' True it gives "Oak - Blue (Mens)".
        If Not m_objCourse Is Nothing Then
            szRetVal = m_objCourse.FullName
        End If
        szRetVal &= " - " & m_szName
        If bIncludeGender Then
            szRetVal &= " ("
            ' Any gender other than Male is labelled Womens.
            If m_Gender = TPPGender.Male Then
                szRetVal &= "Mens"
            Else
                szRetVal &= "Womens"
            End If
            szRetVal &= ")"
        End If
        FullName = szRetVal.Trim
    End Function

    ''' <summary>
    ''' Return the short name of the course tee
    ''' </summary>
    ''' <param name="bIncludeGender">True if gender is to be appended to the name</param>
    ''' <returns>short name of the CCourseTee</returns>
    ''' <remarks></remarks>
    Public Function FullShortName(Optional ByVal bIncludeGender As Boolean = False) As String
        Dim szRetVal As String

        If Not m_objCourse Is Nothing Then
            szRetVal = m_objCourse.FullShortName
        End If
        szRetVal &= " - " & m_szName
        If bIncludeGender Then
            szRetVal &= " ("
            ' Follows the same rules as FullName but uses the course short name and a one-letter
            ' gender; any gender other than Male becomes F.
            If m_Gender = TPPGender.Male Then
                szRetVal &= "M"
            Else
                szRetVal &= "F"
            End If
            szRetVal &= ")"
        End If
        FullShortName = szRetVal.Trim
    End Function

    Public Property TurnTimeFront() As Integer
        Get
            Return m_nTurnTimeFront
        End Get
        Set(ByVal Value As Integer)
            m_nTurnTimeFront = Value
        End Set
    End Property

    Public Property TurnTimeBack() As Integer
        Get
            Return m_nTurnTimeBack
        End Get
        Set(ByVal Value As Integer)
            m_nTurnTimeBack = Value
        End Set
    End Property

    ''' <summary>
    ''' CCourseTee constructor for CCourse
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub New(ByVal objCourse As CCourse)
        MyBase.New()

        ' ReDim (2) allocates three elements per array; LoadValues and the side-indexed properties
        ' depend on this having run.
        ReDim m_nSlope(2)
        ReDim m_sRating(2)

        m_objCourse = objCourse
    End Sub

    Public Sub Dispose()
        ' Disposes the holes collection only if Holes() ever created it, then drops both
        ' references.
        If Not m_objCCourseHoles Is Nothing Then
            m_objCCourseHoles.Dispose()
        End If
        m_objCCourseHoles = Nothing
        m_objCourse = Nothing
    End Sub

    ''' <summary>
    ''' Procedure compares this course tee to the course tee passed as an argument, comparing Slope then rating.
    ''' </summary>
    ''' <param name="objOther">Trailing course tee</param>
    ''' <returns>0 if course tees equal, -1 if objOther is to the right of the trailing courstee, 1 if objOther is to the left of the trailing courstee.</returns>
    ''' <remarks></remarks>
    Friend Function Compare(ByVal objOther As CCourseTee) As Integer

        ' A higher slope ranks first: slope 130 against 125 returns -1. Rating decides only when
        ' the slopes are equal, so 128/71.2 against 128/72.0 returns 1, and 0 requires both to
        ' match. Only the eighteen-hole figures are compared.
        Dim nBack As Integer = objOther.Slope(TPPSide.Side18)
        Dim sBack As Decimal = objOther.Rating(TPPSide.Side18)

        If m_nSlope(TPPSide.Side18) > nBack Then
            Return -1
        ElseIf m_nSlope(TPPSide.Side18) < nBack Then
            Return 1
        Else

            If m_sRating(TPPSide.Side18) > sBack Then
                Return -1
            ElseIf m_sRating(TPPSide.Side18) < sBack Then
                Return 1
            Else
                Return 0
            End If
        End If
    End Function

    Public Sub Update(Optional ByVal GetUniqueName As Boolean = False)
        'Procedure saves the CCourseTee object to the database.
        Dim fIsUnique As Boolean

        Try
            ' Asking for a unique name replaces m_szName through SetUniqueName and skips IsUnique.
            ' Otherwise the current name must already be unique, or the save is refused.
            If GetUniqueName Then
                SetUniqueName()
                fIsUnique = True
            Else
                fIsUnique = IsUnique()
            End If
            If fIsUnique Then
                Dim cmd As New SqlCommand
                With cmd
                    .CommandText = "CourseTeeUpdate"
                    .CommandType = CommandType.StoredProcedure
                    With .Parameters
                        .Add("@nCourseTeeID", m_nID)
                        .Add("@szName", m_szName)
                        .Add("@sRating18", m_sRating(TPPSide.Side18))
                        .Add("@nSlope18", m_nSlope(TPPSide.Side18))
                        .Add("@sRatingFront9", m_sRating(TPPSide.Front))
                        .Add("@nSlopeFront9", m_nSlope(TPPSide.Front))
                        .Add("@sRatingBack9", m_sRating(TPPSide.Back))
                        .Add("@nSlopeBack9", m_nSlope(TPPSide.Back))
                        ' Colours go out as ARGB integers, and each side's rating and slope map to
                        ' their own parameter pair.
                        .Add("@nBackColor", m_Backcolor.ToArgb)
                        .Add("@nCourseID", m_nCourseID)
                        .Add("@szGender", TranslateGender(m_Gender))
                        .Add("@nACRDBID", m_nACRDBID)
                        .Add("@nForeColor", m_Forecolor.ToArgb)
                        .Add("@nTurnTimeFront", m_nTurnTimeFront)
                        .Add("@nTurnTimeBack", m_nTurnTimeBack)
                    End With
                    ' Because @nCourseTeeID is input-output, m_nID takes whatever value the
                    ' procedure leaves in it, which matters for a tee saved with ID 0.
                    .Parameters("@nCourseTeeID").Direction = ParameterDirection.InputOutput
                    TPPDatabase.ExecuteStoredProc(cmd)
                    m_nID = CInt(.Parameters("@nCourseTeeID").Value)
                    .Dispose()
                End With
                cmd = Nothing
            Else
                ' This exception is raised inside the Try, so callers receive it wrapped in
                ' TPPBusinessLayerException like any other failure.
                Throw New UniqueIndexException("Tee Name and Gender must be unique", "CourseTee")
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    Public Function IsUnique() As Boolean
        'This function returns true if the name and gender of the CCourseTee object
        'is unique to the Course (Not the collection of CCourseTees), ignoring this object's current record 
        'in the database

        '***********************************************
        Const SP As String = "CourseTeeNameIsUnique"
        '***********************************************

        Dim bUnique As Boolean
        Dim cmd As SqlCommand

        Try
            cmd = New SqlCommand(SP)
            With cmd
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Add("@szName", m_szName)
                    ' Requires a parent course; without one this line throws, and the error is
                    ' wrapped below.
                    .Add("@nCourseID", m_objCourse.ID)
                    .Add("@nCourseTeeID", SqlDbType.Int)
                    cmd.Parameters("@nCourseTeeID").Value = m_nID
                    .Add("@szGender", TranslateGender(m_Gender))
                    .Add("@bUnique", False)
                End With
                .Parameters("@bUnique").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(cmd)
                ' CBool throws if the output comes back NULL, and that error is wrapped like the
                ' others.
                bUnique = CBool(.Parameters("@bUnique").Value)
            End With
            Return bUnique
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

    Public Sub SetUniqueName()
        'This routine sets m_szName to a name that is unique to the Course

        '**********************************************
        Const SP As String = "CourseTeeGetUniqueName"
        '**********************************************

        Dim cmd As SqlCommand

        Try
            cmd = New SqlCommand
            With cmd
                .CommandText = SP
                With .Parameters
                    .Add("@szName", m_szName)
                    .Add("@nCourseID", m_objCourse.ID)
                    .Add("@nCourseTeeID", SqlDbType.Int)
                    cmd.Parameters("@nCourseTeeID").Value = m_nID
                    .Add("@szGender", TranslateGender(m_Gender))
                    .Add("@szNewName", SqlDbType.NVarChar, 100)
                End With
                .Parameters("@szNewName").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(cmd)
                ' m_szName is overwritten with the output value; a NULL result makes CStr throw,
                ' and the error is wrapped as TPPBusinessLayerException.
                m_szName = CStr(.Parameters("@szNewName").Value)
            End With
            cmd = Nothing
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets fields only, with no database call; omitted optional values arrive as 0. Relies on the
    ''' arrays allocated by the constructor.
    ''' </summary>
    Friend Sub LoadValues(ByVal nID As Integer, _
                          ByVal szName As String, _
                          ByVal nGender As TPPGender, _
                          ByVal nCourseID As Integer, _
                          ByVal objBackColor As Color, _
                          ByVal objForeColor As Color, _
                          Optional ByVal decRating18 As Decimal = Nothing, _
                          Optional ByVal nSlope18 As Integer = Nothing, _
                          Optional ByVal decRatingFront9 As Decimal = Nothing, _
                          Optional ByVal nSlopeFront9 As Integer = Nothing, _
                          Optional ByVal decRatingBack9 As Decimal = Nothing, _
                          Optional ByVal nSlopeBack9 As Integer = Nothing, _
                          Optional ByVal nACRDBID As Integer = Nothing, _
                          Optional ByVal nTurnTimeFront As Integer = Nothing, _
                          Optional ByVal nTurnTimeBack As Integer = Nothing)

        m_nID = nID
        m_szName = szName
        m_nCourseID = nCourseID
        m_sRating(TPPSide.Side18) = decRating18
        m_nSlope(TPPSide.Side18) = nSlope18
        m_sRating(TPPSide.Front) = decRatingFront9
        m_nSlope(TPPSide.Front) = nSlopeFront9
        m_sRating(TPPSide.Back) = decRatingBack9
        m_nSlope(TPPSide.Back) = nSlopeBack9
        m_Backcolor = objBackColor
        m_Gender = nGender
        m_nACRDBID = nACRDBID
        m_Forecolor = objForeColor
        m_nTurnTimeBack = nTurnTimeBack
        m_nTurnTimeFront = nTurnTimeFront
    End Sub


    Public Function IsInTournament() As Boolean

        '**************************************************
        Const SP As String = "CourseTeeIsInTournament"
        '**************************************************

        Dim bUsed As Boolean
        Dim cmd As SqlCommand

        Try
            cmd = New SqlCommand(SP)
            With cmd
                .CommandType = CommandType.StoredProcedure
                With .Parameters
                    .Add("@nCourseTeeID", SqlDbType.Int)
                    cmd.Parameters("@nCourseTeeID").Value = m_nID
                    .Add("@bUsed", False)
                End With
                .Parameters("@bUsed").Direction = ParameterDirection.Output
                TPPDatabase.ExecuteStoredProc(cmd)
                bUsed = CBool(.Parameters("@bUsed").Value)
            End With
            Return bUsed
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Function

End Class
