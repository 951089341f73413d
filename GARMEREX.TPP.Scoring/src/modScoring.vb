' Shared scoring helpers: single-letter gender codes with two-way conversion to the gender enum,
' and thin wrappers that hand rounding and course-handicap math to the infrastructure utilities.
' It also defines a progress event payload holding a text and an integer, which can be reset,
' refilled and compared so one instance can be reused. A hole-allocation pair sorts in ascending
' allocation order.
Option Strict On
Option Explicit On 
Option Compare Binary

Friend Module modScoring
    Friend Const gc_nScoreMissing As Integer = 99999
    Friend Const gc_szGenderMale As String = "M"
    Friend Const gc_szGenderFemale As String = "F"
    Friend Const gc_szGenderMixed As String = "X"

    '*****************************************
    'Utility Functions
    '*****************************************

    ' Round full values to nDecimal places
    Friend Function RoundUp(ByVal dVal As Decimal, ByVal nDecimal As Integer) As Integer
        ' The decimal from RoundUpValue becomes an Integer through Convert.ToInt32, which throws
        ' OverflowException outside the Int32 range.
        RoundUp = Convert.ToInt32(GARMEREX.Infrastructure.Utilities.General.RoundUpValue(dVal, nDecimal))
    End Function

    Friend Function GetCourseHandicap(ByVal decHI As Decimal, ByVal nSlope As Integer) As Integer
        GetCourseHandicap = GARMEREX.Infrastructure.Utilities.General.CourseHandicapCalculate(decHI, nSlope)
    End Function

    ''' <summary>
    ''' Enum values other than the three cases fall out of the Select and return Nothing.
    ''' </summary>
    Friend Function TranslateGender(ByVal nGender As GARMEREX.TPP.Infrastructure.TPPGender) As String
        Select Case nGender
            Case GARMEREX.TPP.Infrastructure.TPPGender.Male
                Return gc_szGenderMale
            Case GARMEREX.TPP.Infrastructure.TPPGender.Female
                Return gc_szGenderFemale
            Case GARMEREX.TPP.Infrastructure.TPPGender.Mixed
                Return gc_szGenderMixed
        End Select
    End Function

    ''' <summary>
    ''' Option Compare Binary makes the match case-sensitive, so "m" or any unknown code returns the
    ''' enum's zero value.
    ''' </summary>
    Friend Function TranslateGender(ByVal szGender As String) As GARMEREX.TPP.Infrastructure.TPPGender
        Select Case szGender
            Case gc_szGenderMale
                Return GARMEREX.TPP.Infrastructure.TPPGender.Male
            Case gc_szGenderFemale
                Return GARMEREX.TPP.Infrastructure.TPPGender.Female
            Case gc_szGenderMixed
                Return GARMEREX.TPP.Infrastructure.TPPGender.Mixed
        End Select
    End Function

End Module

Public Class TPPScoringProgressEventArgs : Inherits EventArgs
    Public Text As String = Nothing
    Public Value As Integer = 0
    Public Sub New(ByVal szText As String, ByVal nValue As Integer)
        Me.Text = szText
        Me.Value = nValue
    End Sub
    Public Sub New()
    End Sub

    Public Sub Clear()
        Me.Text = Nothing
        Me.Value = 0
    End Sub
    Public Sub SetInfo(ByVal szText As String, ByVal nValue As Integer)
        Me.Text = szText
        Me.Value = nValue
    End Sub
    Public Function IsEqual(ByVal szText As String, ByVal nValue As Integer) As Boolean
        ' String.Compare counts two Nothing texts as equal, and the non-short-circuit And
        ' evaluates both tests.
        Return (String.Compare(szText, Me.Text) = 0 And nValue = Me.Value)
    End Function
    Public Function IsEqual(ByVal e As TPPScoringProgressEventArgs) As Boolean
        ' The argument must not be Nothing, or reading its Text throws.
        Return IsEqual(e.Text, e.Value)
    End Function
End Class

Public Structure HoleAllocation : Implements IComparable
    Public Hole As Integer
    Public Allocation As Integer
    Public Function CompareTo(ByVal x As Object) As Integer Implements IComparable.CompareTo
        ' A negative result means this allocation is smaller, giving ascending sort order; for
        ' example, 3 against 7 gives -4. Passing an object of another type throws
        ' InvalidCastException.
        Return Me.Allocation - CType(x, HoleAllocation).Allocation
    End Function
    Public Sub New(ByVal nHole As Integer, ByVal nAllocation As Integer)
        Me.Hole = nHole
        Me.Allocation = nAllocation
    End Sub
End Structure
