' Holds the data for one tee: its ratings, slopes, gender, display colours and, when supplied, its
' course and club details. TeeList fetches a DataTable of tees by passing a business-layer type
' name and filter values to HelperFunctions. Load or LoadFromDataRow then turns one row into an
' instance whose read-only properties expose the values. Only LoadFromDataRow sets the fields. The
' shared Build helpers format club numbers and full course and tee names for display.
Imports System.Drawing

Public Class TeeInformation
    ''' <summary>
    ''' The first eight constants name columns that LoadFromDataRow reads only when the table
    ''' contains them. The rest name columns that every row must have.
    ''' </summary>
    Public Const FieldCourseClubID As String = "CourseClubID"
    Public Const FieldCourseName As String = "CourseName"
    Public Const FieldCourseID As String = "CourseID"
    Public Const FieldCourseNumber As String = "CourseNumber"
    Public Const FieldAssociationNumber As String = "AssociationNumber"
    Public Const FieldClubNumber As String = "ClubNumber"
    Public Const FieldCourseClubName As String = "CourseClubName"
    Public Const FieldSelected As String = "Selected"
    Public Const FieldSelectedArea As String = "SelectedArea"
    Public Const FieldTeeID As String = "TeeID"
    Public Const FieldName As String = "Name"
    Public Const FieldGender As String = "Gender"
    Public Const FieldRating18 As String = "Rating18"
    Public Const FieldSlope18 As String = "Slope18"
    Public Const FieldRatingFront9 As String = "RatingFront9"
    Public Const FieldSlopeFront9 As String = "SlopeFront9"
    Public Const FieldRatingBack9 As String = "RatingBack9"
    Public Const FieldSlopeBack9 As String = "SlopeBack9"
    Public Const FieldTeeBackColor As String = "TeeBackColor"
    Public Const FieldTeeForeColor As String = "TeeForeColor"
    Public Const FieldTeeNumber As String = "TeeNumber"

    ''' <summary>
    ''' These are filled only by LoadFromDataRow. Optional fields keep their defaults (0, Nothing or
    ''' False) when their column is absent.
    ''' </summary>
    Private m_nCourseNumber As Int32
    Private m_nCourseClubID As Int32
    Private m_nID As Int32
    Private m_nCourseID As Int32
    Private m_nAssociationNumber As Int32
    Private m_nClubNumber As Int32
    Private m_nTeeNumber As Int32
    Private m_szCourseName As String
    Private m_szName As String
    Private m_szCourseClubName As String
    Private m_nGender As CALSAVIAGender
    Private m_decRating18 As Decimal
    Private m_decRatingFront9 As Decimal
    Private m_decRatingBack9 As Decimal
    Private m_nSlope18 As Int32
    Private m_nSlopeFront9 As Int32
    Private m_nSlopeBack9 As Int32
    Private m_objColorFore As Color
    Private m_objColorBack As Color
    Private m_bSelected As Boolean
    Private m_bSelectedArea As Boolean

    ''' <summary>
    ''' The constructor is Friend, so code outside this assembly gets instances through Load.
    ''' </summary>
    Friend Sub New()
    End Sub

    ''' <summary>
    ''' Zero-pads the association number to two digits and the club number to four, so 3 and 45 give
    ''' "03-0045". Wider values are not cut, so association 123 prints as "123".
    ''' </summary>
    Public Shared Function BuildClubNumberDisplay(ByVal nAssoc As Integer, ByVal nClub As Integer) As String
        Return String.Format("{0}-{1}", nAssoc.ToString("00"), nClub.ToString("0000"))
    End Function
    ''' <summary>
    ''' Returns whichever name is non-empty. "Oak Hills" with "East" gives "Oak Hills - East", and
    ''' "Oak Hills" with "" gives "Oak Hills". When both are empty it returns szClub unchanged,
    ''' which may be Nothing.
    ''' </summary>
    Public Shared Function BuildFullCourseName(ByVal szClub As String, ByVal szCourse As String) As String
        If szCourse Is Nothing OrElse szCourse.Length = 0 Then Return szClub
        If szClub Is Nothing OrElse szClub.Length = 0 Then Return szCourse
        Return String.Format("{0} - {1}", szClub, szCourse)
    End Function
    ''' <summary>
    ''' Example: ("Oak Hills", "East", "Blue", Female) gives "Oak Hills - East - Blue (Womens)". Any
    ''' gender other than Female, including Unknown, is labelled "Mens".
    ''' </summary>
    Public Shared Function BuildFullName(ByVal ClubName As String, ByVal CourseName As String, ByVal Tee As String, ByVal Gender As CALSAVIAGender, Optional ByVal bIncludeGender As Boolean = True) As String
        Dim szReturn As String = BuildFullCourseName(ClubName, CourseName)
        If bIncludeGender Then
            Dim szGender As String
            If Gender = CALSAVIAGender.Female Then
                szGender = "Womens"
            Else
                szGender = "Mens"
            End If
            Tee = String.Format("{0} ({1})", Tee, szGender)
        End If
        ' The prefix is added only when the club or the course name has text. Otherwise the result
        ' is just the tee text, for example "Blue (Mens)".
        If Not StringEmpty(ClubName) OrElse Not StringEmpty(CourseName) Then
            szReturn = String.Format("{0} - {1}", szReturn, Tee)
        Else
            szReturn = Tee
        End If
        Return szReturn
    End Function

    Public Shared Function TeeList(ByVal objInterface As CALSAVIA2005Interface, Optional ByVal CourseClubID As Integer = 0, Optional ByVal nCourseID As Integer = 0, Optional ByVal nMode As CourseMode = CourseMode.Selected) As DataTable
        ' Exit Function returns Nothing here, so callers must check for a missing table when the
        ' interface is absent or did not load.
        If objInterface Is Nothing OrElse objInterface.LoadedOK = False Then Exit Function
        ' The mode maps to two flags. Selected gives (True, False), SelectedArea gives (False,
        ' True) and SelectedAndSelectedArea gives (True, True). Any other CourseMode value sets
        ' both to False.
        Dim bIncludeSelected As Boolean = (nMode = CourseMode.SelectedAndSelectedArea OrElse nMode = CourseMode.Selected)
        Dim bIncludeSelectedArea As Boolean = (nMode = CourseMode.SelectedAndSelectedArea OrElse nMode = CourseMode.SelectedArea)
        ' The course ID goes before the course-club ID here, the reverse of this method's own
        ' parameter order. Gender is passed as the CALSAVIAGender value named "Unknown".
        Return HelperFunctions.GetDataTableThruListing(objInterface, "GARMEREX.CALSAVIA.BusinessLayer.CCourseTee", 0, nCourseID, CourseClubID, HelperFunctions.GetEnumValue(objInterface.AssemblyGeneric, "GARMEREX.CALSAVIA.Infrastructure", "CALSAVIAGender", "Unknown"), bIncludeSelected, bIncludeSelectedArea)
    End Function
    ''' <summary>
    ''' The row must contain every required column, or LoadFromDataRow throws before the instance is
    ''' returned.
    ''' </summary>
    Public Shared Function Load(ByVal dr As DataRow) As TeeInformation
        Dim td As New TeeInformation
        td.LoadFromDataRow(dr)
        Return td
    End Function

    ''' <summary>
    ''' Converts the value to a color, prioritizing defined colors over arbitrary colors
    ''' </summary>
    ''' <param name="nValue">integer value of the color</param>
    ''' <returns>equivalent color</returns>
    Private Shared Function ToColor(ByVal nValue As Int32) As Color
        ' The loop checks every KnownColor name on each call. For example, -65536 (opaque red)
        ' returns the named Color "Red" rather than an unnamed ARGB colour. When two names share a
        ' value, the first in enum order wins. A value with no match falls back to FromArgb.
        Dim c As Color = Color.FromArgb(nValue)
        Dim cc As Color
        For Each sz As String In [Enum].GetNames(GetType(KnownColor))
            cc = Color.FromName(sz)
            ' System colours are skipped because their ARGB follows the current system settings.
            ' Without the check, a stored value could resolve to a theme colour that changes
            ' later.
            If Not cc.IsSystemColor AndAlso cc.ToArgb = nValue Then Return cc
        Next
        Return c
    End Function

    ''' <summary>
    ''' A missing required column makes the DataRow indexer throw. A DBNull in TeeID, TeeNumber or
    ''' CourseID makes Convert.ToInt32 throw.
    ''' </summary>
    Public Sub LoadFromDataRow(ByVal dr As DataRow)
        m_nID = Convert.ToInt32(dr(FieldTeeID))
        m_nTeeNumber = Convert.ToInt32(dr(FieldTeeNumber))
        m_szName = dr(FieldName).ToString
        ' Only "M" (any case) gives Male. Any other text, including an empty string from a null
        ' value, gives Female.
        If String.Compare(dr(FieldGender).ToString, "M", True) = 0 Then m_nGender = CALSAVIAGender.Male Else m_nGender = CALSAVIAGender.Female
        ' A null rating or slope is stored as 0, so a 0 read from these properties means no value.
        If dr.IsNull(FieldRating18) Then m_decRating18 = 0 Else m_decRating18 = Convert.ToDecimal(dr(FieldRating18))
        If dr.IsNull(FieldSlope18) Then m_nSlope18 = 0 Else m_nSlope18 = Convert.ToInt32(dr(FieldSlope18))
        If dr.IsNull(FieldRatingFront9) Then m_decRatingFront9 = 0 Else m_decRatingFront9 = Convert.ToDecimal(dr(FieldRatingFront9))
        If dr.IsNull(FieldSlopeFront9) Then m_nSlopeFront9 = 0 Else m_nSlopeFront9 = Convert.ToInt32(dr(FieldSlopeFront9))
        If dr.IsNull(FieldRatingBack9) Then m_decRatingBack9 = 0 Else m_decRatingBack9 = Convert.ToDecimal(dr(FieldRatingBack9))
        If dr.IsNull(FieldSlopeBack9) Then m_nSlopeBack9 = 0 Else m_nSlopeBack9 = Convert.ToInt32(dr(FieldSlopeBack9))
        m_nCourseID = Convert.ToInt32(dr(FieldCourseID))
        ' A null colour falls back to the system Control and ControlText colours. A stored integer
        ' goes through ToColor, so a named colour is returned where one matches.
        If dr.IsNull(FieldTeeBackColor) Then m_objColorBack = Color.FromKnownColor(KnownColor.Control) Else m_objColorBack = ToColor(Convert.ToInt32(dr(FieldTeeBackColor)))
        If dr.IsNull(FieldTeeForeColor) Then m_objColorFore = Color.FromKnownColor(KnownColor.ControlText) Else m_objColorFore = ToColor(Convert.ToInt32(dr(FieldTeeForeColor)))
        ' Optional columns are read only when the table defines them. If a column is absent, its
        ' field keeps whatever value it already had, so reusing an instance can carry over values
        ' from an earlier row. A column that is present but null still throws in Convert.
        With dr.Table.Columns
            If .Contains(FieldCourseClubID) Then m_nCourseClubID = Convert.ToInt32(dr(FieldCourseClubID))
            If .Contains(FieldCourseNumber) Then m_nCourseNumber = Convert.ToInt32(dr(FieldCourseNumber))
            If .Contains(FieldCourseName) Then m_szCourseName = dr(FieldCourseName).ToString
            If .Contains(FieldAssociationNumber) Then m_nAssociationNumber = Convert.ToInt32(dr(FieldAssociationNumber))
            If .Contains(FieldClubNumber) Then m_nClubNumber = Convert.ToInt32(dr(FieldClubNumber))
            If .Contains(FieldCourseClubName) Then m_szCourseClubName = dr(FieldCourseClubName).ToString
            If .Contains(FieldSelected) Then m_bSelected = Convert.ToBoolean(dr(FieldSelected))
            If .Contains(FieldSelectedArea) Then m_bSelectedArea = Convert.ToBoolean(dr(FieldSelectedArea))
        End With
    End Sub

    ''' <summary>
    ''' Every property below is a read-only view of a field that LoadFromDataRow set. None of them
    ''' recompute anything.
    ''' </summary>
    Public ReadOnly Property BackColor() As Drawing.Color
        Get
            Return m_objColorBack
        End Get
    End Property
    ''' <summary>
    ''' Selected and SelectedArea are False unless the row carried those columns.
    ''' </summary>
    Public ReadOnly Property Selected() As Boolean
        Get
            Return m_bSelected
        End Get
    End Property
    Public ReadOnly Property SelectedArea() As Boolean
        Get
            Return m_bSelectedArea
        End Get
    End Property
    ''' <summary>
    ''' CourseClubID, AssociationNumber, ClubNumber and CourseNumber are 0 when their columns were
    ''' absent.
    ''' </summary>
    Public ReadOnly Property CourseClubID() As Integer
        Get
            Return m_nCourseClubID
        End Get
    End Property
    Public ReadOnly Property AssociationNumber() As Integer
        Get
            Return m_nAssociationNumber
        End Get
    End Property
    Public ReadOnly Property ClubNumber() As Integer
        Get
            Return m_nClubNumber
        End Get
    End Property
    ''' <summary>
    ''' CourseClubName and CourseName are Nothing when their columns were absent. They can be passed
    ''' straight to BuildFullCourseName or BuildFullName.
    ''' </summary>
    Public ReadOnly Property CourseClubName() As String
        Get
            Return m_szCourseClubName
        End Get
    End Property
    Public ReadOnly Property CourseNumber() As Integer
        Get
            Return m_nCourseNumber
        End Get
    End Property
    Public ReadOnly Property CourseName() As String
        Get
            Return m_szCourseName
        End Get
    End Property
    Public ReadOnly Property ID() As Integer
        Get
            Return m_nID
        End Get
    End Property
    Public ReadOnly Property CourseID() As Integer
        Get
            Return m_nCourseID
        End Get
    End Property
    ''' <summary>
    ''' The 18-hole, front-nine and back-nine ratings and slopes are all 0 when the source value was
    ''' null.
    ''' </summary>
    Public ReadOnly Property Rating18() As Decimal
        Get
            Return m_decRating18
        End Get
    End Property
    Public ReadOnly Property Slope18() As Integer
        Get
            Return m_nSlope18
        End Get
    End Property
    Public ReadOnly Property RatingFront9() As Decimal
        Get
            Return m_decRatingFront9
        End Get
    End Property
    Public ReadOnly Property SlopeFront9() As Integer
        Get
            Return m_nSlopeFront9
        End Get
    End Property
    Public ReadOnly Property RatingBack9() As Decimal
        Get
            Return m_decRatingBack9
        End Get
    End Property
    Public ReadOnly Property SlopeBack9() As Integer
        Get
            Return m_nSlopeBack9
        End Get
    End Property
    ''' <summary>
    ''' Male only when the Gender column held "M". BuildFullName turns this value into the "Mens" or
    ''' "Womens" label.
    ''' </summary>
    Public ReadOnly Property Gender() As CALSAVIAGender
        Get
            Return m_nGender
        End Get
    End Property
    Public ReadOnly Property TeeNumber() As Integer
        Get
            Return m_nTeeNumber
        End Get
    End Property
    Public ReadOnly Property Name() As String
        Get
            Return m_szName
        End Get
    End Property
    ''' <summary>
    ''' Defaults to ControlText when the row's foreground colour was null.
    ''' </summary>
    Public ReadOnly Property ForeColor() As Drawing.Color
        Get
            Return m_objColorFore
        End Get
    End Property

End Class
